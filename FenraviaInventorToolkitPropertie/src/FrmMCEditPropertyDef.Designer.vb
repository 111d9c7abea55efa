Partial Class FrmMCEditPropertyDef
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMCEditPropertyDef))
        Me.DataGridProperties = New System.Windows.Forms.DataGridView()
        Me.PropertyNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.proporder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PropertySetDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ControlTypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.LabelDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Xmldataset = New Fenravia.InventorToolkit.Properties.PropertyDef()
        Me.ListNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.IamDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IptDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IdwDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IpnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MandatoryDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DefaultValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UpperCaseDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MaxCharDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ShowOnlyDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DividerDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ModeltoidwDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IdwtomodelDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CmdHelp = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdApply = New System.Windows.Forms.Button()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PropertiesTabPage = New System.Windows.Forms.TabPage()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabsTabPage = New System.Windows.Forms.TabPage()
        Me.TabDataGrid = New System.Windows.Forms.DataGrid()
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTextBoxColumn11 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ListsTabPage = New System.Windows.Forms.TabPage()
        Me.ChkAppendable = New System.Windows.Forms.CheckBox()
        Me.DataGridViewListEntries = New System.Windows.Forms.DataGridView()
        Me.ListEntryDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FriendlyNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChkFriendlyNameList = New System.Windows.Forms.CheckBox()
        Me.CmdRemoveList = New System.Windows.Forms.Button()
        Me.CmdAddList = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbListNames = New System.Windows.Forms.ComboBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GridContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Clone = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Xmldataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PropertiesTabPage.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabsTabPage.SuspendLayout()
        CType(Me.TabDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ListsTabPage.SuspendLayout()
        CType(Me.DataGridViewListEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridProperties
        '
        Me.DataGridProperties.AllowUserToOrderColumns = True
        Me.DataGridProperties.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridProperties.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.DataGridProperties.AutoGenerateColumns = False
        Me.DataGridProperties.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridProperties.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridProperties.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridProperties.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridProperties.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PropertyNameDataGridViewTextBoxColumn, Me.proporder, Me.PropertySetDataGridViewTextBoxColumn, Me.ControlTypeDataGridViewTextBoxColumn, Me.LabelDataGridViewTextBoxColumn, Me.TabNameDataGridViewTextBoxColumn, Me.ListNameDataGridViewTextBoxColumn, Me.IamDataGridViewCheckBoxColumn, Me.IptDataGridViewCheckBoxColumn, Me.IdwDataGridViewCheckBoxColumn, Me.IpnDataGridViewCheckBoxColumn, Me.MandatoryDataGridViewCheckBoxColumn, Me.DefaultValueDataGridViewTextBoxColumn, Me.UpperCaseDataGridViewCheckBoxColumn, Me.MaxCharDataGridViewTextBoxColumn, Me.ShowOnlyDataGridViewCheckBoxColumn, Me.DividerDataGridViewCheckBoxColumn, Me.ModeltoidwDataGridViewCheckBoxColumn, Me.IdwtomodelDataGridViewCheckBoxColumn})
        Me.DataGridProperties.DataMember = "Property"
        Me.DataGridProperties.DataSource = Me.Xmldataset
        Me.DataGridProperties.Location = New System.Drawing.Point(0, 0)
        Me.DataGridProperties.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridProperties.Name = "DataGridProperties"
        Me.DataGridProperties.RowHeadersWidth = 25
        Me.DataGridProperties.Size = New System.Drawing.Size(1077, 555)
        Me.DataGridProperties.TabIndex = 0
        '
        'PropertyNameDataGridViewTextBoxColumn
        '
        Me.PropertyNameDataGridViewTextBoxColumn.DataPropertyName = "PropertyName"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PropertyNameDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.PropertyNameDataGridViewTextBoxColumn.Frozen = True
        Me.PropertyNameDataGridViewTextBoxColumn.HeaderText = "Property Name"
        Me.PropertyNameDataGridViewTextBoxColumn.Name = "PropertyNameDataGridViewTextBoxColumn"
        Me.PropertyNameDataGridViewTextBoxColumn.Width = 115
        '
        'proporder
        '
        Me.proporder.DataPropertyName = "proporder"
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = "0"
        Me.proporder.DefaultCellStyle = DataGridViewCellStyle7
        Me.proporder.HeaderText = "Order"
        Me.proporder.Name = "proporder"
        Me.proporder.Width = 68
        '
        'PropertySetDataGridViewTextBoxColumn
        '
        Me.PropertySetDataGridViewTextBoxColumn.DataPropertyName = "PropertySet"
        Me.PropertySetDataGridViewTextBoxColumn.HeaderText = "Property Set"
        Me.PropertySetDataGridViewTextBoxColumn.Items.AddRange(New Object() {"User Defined Properties", "Summary Information", "Document Summary Information", "Design Tracking Properties"})
        Me.PropertySetDataGridViewTextBoxColumn.Name = "PropertySetDataGridViewTextBoxColumn"
        Me.PropertySetDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PropertySetDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.PropertySetDataGridViewTextBoxColumn.Width = 102
        '
        'ControlTypeDataGridViewTextBoxColumn
        '
        Me.ControlTypeDataGridViewTextBoxColumn.DataPropertyName = "ControlType"
        Me.ControlTypeDataGridViewTextBoxColumn.HeaderText = "Control Type"
        Me.ControlTypeDataGridViewTextBoxColumn.Items.AddRange(New Object() {"EDIT", "DATE", "LIST", "EDITLIST", "SEQUENCE"})
        Me.ControlTypeDataGridViewTextBoxColumn.Name = "ControlTypeDataGridViewTextBoxColumn"
        Me.ControlTypeDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ControlTypeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ControlTypeDataGridViewTextBoxColumn.Width = 104
        '
        'LabelDataGridViewTextBoxColumn
        '
        Me.LabelDataGridViewTextBoxColumn.DataPropertyName = "Label"
        Me.LabelDataGridViewTextBoxColumn.HeaderText = "Label"
        Me.LabelDataGridViewTextBoxColumn.Name = "LabelDataGridViewTextBoxColumn"
        Me.LabelDataGridViewTextBoxColumn.Width = 64
        '
        'TabNameDataGridViewTextBoxColumn
        '
        Me.TabNameDataGridViewTextBoxColumn.DataPropertyName = "TabName"
        Me.TabNameDataGridViewTextBoxColumn.DataSource = Me.Xmldataset
        Me.TabNameDataGridViewTextBoxColumn.DisplayMember = "Tab.TabName"
        Me.TabNameDataGridViewTextBoxColumn.HeaderText = "Tab Name"
        Me.TabNameDataGridViewTextBoxColumn.Name = "TabNameDataGridViewTextBoxColumn"
        Me.TabNameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TabNameDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TabNameDataGridViewTextBoxColumn.ValueMember = "Tab.TabName"
        Me.TabNameDataGridViewTextBoxColumn.Width = 87
        '
        'Xmldataset
        '
        Me.Xmldataset.DataSetName = "xmldataset"
        Me.Xmldataset.Locale = New System.Globalization.CultureInfo("en-GB")
        Me.Xmldataset.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ListNameDataGridViewTextBoxColumn
        '
        Me.ListNameDataGridViewTextBoxColumn.DataPropertyName = "ListName"
        Me.ListNameDataGridViewTextBoxColumn.DataSource = Me.Xmldataset
        Me.ListNameDataGridViewTextBoxColumn.DisplayMember = "ListTables.ListName"
        Me.ListNameDataGridViewTextBoxColumn.HeaderText = "List Name"
        Me.ListNameDataGridViewTextBoxColumn.Name = "ListNameDataGridViewTextBoxColumn"
        Me.ListNameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ListNameDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ListNameDataGridViewTextBoxColumn.ValueMember = "ListTables.ListName"
        Me.ListNameDataGridViewTextBoxColumn.Width = 85
        '
        'IamDataGridViewCheckBoxColumn
        '
        Me.IamDataGridViewCheckBoxColumn.DataPropertyName = "iam"
        Me.IamDataGridViewCheckBoxColumn.HeaderText = "iam"
        Me.IamDataGridViewCheckBoxColumn.Name = "IamDataGridViewCheckBoxColumn"
        Me.IamDataGridViewCheckBoxColumn.Width = 35
        '
        'IptDataGridViewCheckBoxColumn
        '
        Me.IptDataGridViewCheckBoxColumn.DataPropertyName = "ipt"
        Me.IptDataGridViewCheckBoxColumn.HeaderText = "ipt"
        Me.IptDataGridViewCheckBoxColumn.Name = "IptDataGridViewCheckBoxColumn"
        Me.IptDataGridViewCheckBoxColumn.Width = 29
        '
        'IdwDataGridViewCheckBoxColumn
        '
        Me.IdwDataGridViewCheckBoxColumn.DataPropertyName = "idw"
        Me.IdwDataGridViewCheckBoxColumn.HeaderText = "idw/dwg"
        Me.IdwDataGridViewCheckBoxColumn.Name = "IdwDataGridViewCheckBoxColumn"
        Me.IdwDataGridViewCheckBoxColumn.Width = 65
        '
        'IpnDataGridViewCheckBoxColumn
        '
        Me.IpnDataGridViewCheckBoxColumn.DataPropertyName = "ipn"
        Me.IpnDataGridViewCheckBoxColumn.HeaderText = "ipn"
        Me.IpnDataGridViewCheckBoxColumn.Name = "IpnDataGridViewCheckBoxColumn"
        Me.IpnDataGridViewCheckBoxColumn.Width = 32
        '
        'MandatoryDataGridViewCheckBoxColumn
        '
        Me.MandatoryDataGridViewCheckBoxColumn.DataPropertyName = "Mandatory"
        Me.MandatoryDataGridViewCheckBoxColumn.HeaderText = "Mandatory"
        Me.MandatoryDataGridViewCheckBoxColumn.Name = "MandatoryDataGridViewCheckBoxColumn"
        Me.MandatoryDataGridViewCheckBoxColumn.Width = 80
        '
        'DefaultValueDataGridViewTextBoxColumn
        '
        Me.DefaultValueDataGridViewTextBoxColumn.DataPropertyName = "DefaultValue"
        Me.DefaultValueDataGridViewTextBoxColumn.HeaderText = "Default Value"
        Me.DefaultValueDataGridViewTextBoxColumn.Name = "DefaultValueDataGridViewTextBoxColumn"
        Me.DefaultValueDataGridViewTextBoxColumn.Width = 103
        '
        'UpperCaseDataGridViewCheckBoxColumn
        '
        Me.UpperCaseDataGridViewCheckBoxColumn.DataPropertyName = "UpperCase"
        Me.UpperCaseDataGridViewCheckBoxColumn.HeaderText = "UpperCase"
        Me.UpperCaseDataGridViewCheckBoxColumn.Name = "UpperCaseDataGridViewCheckBoxColumn"
        Me.UpperCaseDataGridViewCheckBoxColumn.Width = 80
        '
        'MaxCharDataGridViewTextBoxColumn
        '
        Me.MaxCharDataGridViewTextBoxColumn.DataPropertyName = "MaxChar"
        Me.MaxCharDataGridViewTextBoxColumn.HeaderText = "Max Chars"
        Me.MaxCharDataGridViewTextBoxColumn.MaxInputLength = 3
        Me.MaxCharDataGridViewTextBoxColumn.Name = "MaxCharDataGridViewTextBoxColumn"
        Me.MaxCharDataGridViewTextBoxColumn.Width = 89
        '
        'ShowOnlyDataGridViewCheckBoxColumn
        '
        Me.ShowOnlyDataGridViewCheckBoxColumn.DataPropertyName = "ShowOnly"
        Me.ShowOnlyDataGridViewCheckBoxColumn.HeaderText = "Read Only"
        Me.ShowOnlyDataGridViewCheckBoxColumn.Name = "ShowOnlyDataGridViewCheckBoxColumn"
        Me.ShowOnlyDataGridViewCheckBoxColumn.Width = 69
        '
        'DividerDataGridViewCheckBoxColumn
        '
        Me.DividerDataGridViewCheckBoxColumn.DataPropertyName = "Divider"
        Me.DividerDataGridViewCheckBoxColumn.HeaderText = "Divider"
        Me.DividerDataGridViewCheckBoxColumn.Name = "DividerDataGridViewCheckBoxColumn"
        Me.DividerDataGridViewCheckBoxColumn.Width = 56
        '
        'ModeltoidwDataGridViewCheckBoxColumn
        '
        Me.ModeltoidwDataGridViewCheckBoxColumn.DataPropertyName = "modeltoidw"
        Me.ModeltoidwDataGridViewCheckBoxColumn.HeaderText = "model to idw/dwg"
        Me.ModeltoidwDataGridViewCheckBoxColumn.Name = "ModeltoidwDataGridViewCheckBoxColumn"
        Me.ModeltoidwDataGridViewCheckBoxColumn.Width = 111
        '
        'IdwtomodelDataGridViewCheckBoxColumn
        '
        Me.IdwtomodelDataGridViewCheckBoxColumn.DataPropertyName = "idwtomodel"
        Me.IdwtomodelDataGridViewCheckBoxColumn.HeaderText = "idw/dwg to model"
        Me.IdwtomodelDataGridViewCheckBoxColumn.Name = "IdwtomodelDataGridViewCheckBoxColumn"
        Me.IdwtomodelDataGridViewCheckBoxColumn.Width = 77
        '
        'CmdHelp
        '
        Me.CmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHelp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdHelp.ForeColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Image = My.Resources.Resources._16x16QuestionMark
        Me.CmdHelp.Location = New System.Drawing.Point(5, 608)
        Me.CmdHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHelp.Size = New System.Drawing.Size(34, 30)
        Me.CmdHelp.TabIndex = 6
        Me.CmdHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdHelp.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(827, 608)
        Me.CmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(130, 30)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.Text = "&Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdApply
        '
        Me.CmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.CmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdApply.Location = New System.Drawing.Point(695, 608)
        Me.CmdApply.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdApply.Size = New System.Drawing.Size(130, 30)
        Me.CmdApply.TabIndex = 1
        Me.CmdApply.Text = "&Apply/Preview"
        Me.CmdApply.UseVisualStyleBackColor = False
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOK.Location = New System.Drawing.Point(959, 608)
        Me.CmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOK.Size = New System.Drawing.Size(128, 30)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "&OK"
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PropertiesTabPage
        '
        Me.PropertiesTabPage.AutoScroll = True
        Me.PropertiesTabPage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PropertiesTabPage.Controls.Add(Me.DataGridProperties)
        Me.PropertiesTabPage.ImageKey = "icoMCProperties.ico"
        Me.PropertiesTabPage.Location = New System.Drawing.Point(4, 40)
        Me.PropertiesTabPage.Margin = New System.Windows.Forms.Padding(2)
        Me.PropertiesTabPage.Name = "PropertiesTabPage"
        Me.PropertiesTabPage.Size = New System.Drawing.Size(1083, 559)
        Me.PropertiesTabPage.TabIndex = 0
        Me.PropertiesTabPage.Text = "Properties"
        Me.PropertiesTabPage.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.PropertiesTabPage)
        Me.TabControl1.Controls.Add(Me.TabsTabPage)
        Me.TabControl1.Controls.Add(Me.ListsTabPage)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.ItemSize = New System.Drawing.Size(120, 36)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1091, 603)
        Me.TabControl1.TabIndex = 13
        Me.TabControl1.TabStop = False
        '
        'TabsTabPage
        '
        Me.TabsTabPage.AutoScroll = True
        Me.TabsTabPage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabsTabPage.Controls.Add(Me.TabDataGrid)
        Me.TabsTabPage.ImageKey = "icoMCTabs.ico"
        Me.TabsTabPage.Location = New System.Drawing.Point(4, 40)
        Me.TabsTabPage.Margin = New System.Windows.Forms.Padding(2)
        Me.TabsTabPage.Name = "TabsTabPage"
        Me.TabsTabPage.Size = New System.Drawing.Size(1083, 559)
        Me.TabsTabPage.TabIndex = 2
        Me.TabsTabPage.Text = "Tabs"
        Me.TabsTabPage.UseVisualStyleBackColor = True
        '
        'TabDataGrid
        '
        Me.TabDataGrid.AllowNavigation = False
        Me.TabDataGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TabDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabDataGrid.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.TabDataGrid.CaptionFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabDataGrid.CaptionForeColor = System.Drawing.SystemColors.ControlText
        Me.TabDataGrid.CaptionText = "Tab Names"
        Me.TabDataGrid.ColumnHeadersVisible = False
        Me.TabDataGrid.DataMember = "Tab"
        Me.TabDataGrid.DataSource = Me.Xmldataset
        Me.TabDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TabDataGrid.Location = New System.Drawing.Point(10, 10)
        Me.TabDataGrid.Margin = New System.Windows.Forms.Padding(2)
        Me.TabDataGrid.Name = "TabDataGrid"
        Me.TabDataGrid.ParentRowsVisible = False
        Me.TabDataGrid.PreferredColumnWidth = 250
        Me.TabDataGrid.RowHeadersVisible = False
        Me.TabDataGrid.RowHeaderWidth = 30
        Me.TabDataGrid.Size = New System.Drawing.Size(482, 435)
        Me.TabDataGrid.TabIndex = 2
        Me.TabDataGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle3})
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.ColumnHeadersVisible = False
        Me.DataGridTableStyle3.DataGrid = Me.TabDataGrid
        Me.DataGridTableStyle3.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn11})
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.MappingName = "Tab"
        Me.DataGridTableStyle3.PreferredColumnWidth = 250
        Me.DataGridTableStyle3.RowHeaderWidth = 30
        '
        'DataGridTextBoxColumn11
        '
        Me.DataGridTextBoxColumn11.Format = ""
        Me.DataGridTextBoxColumn11.FormatInfo = Nothing
        Me.DataGridTextBoxColumn11.HeaderText = "Tab Name"
        Me.DataGridTextBoxColumn11.MappingName = "TabName"
        Me.DataGridTextBoxColumn11.Width = 300
        '
        'ListsTabPage
        '
        Me.ListsTabPage.AutoScroll = True
        Me.ListsTabPage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ListsTabPage.Controls.Add(Me.ChkAppendable)
        Me.ListsTabPage.Controls.Add(Me.DataGridViewListEntries)
        Me.ListsTabPage.Controls.Add(Me.ChkFriendlyNameList)
        Me.ListsTabPage.Controls.Add(Me.CmdRemoveList)
        Me.ListsTabPage.Controls.Add(Me.CmdAddList)
        Me.ListsTabPage.Controls.Add(Me.Label1)
        Me.ListsTabPage.Controls.Add(Me.CmbListNames)
        Me.ListsTabPage.ImageKey = "icoMCLists.ico"
        Me.ListsTabPage.Location = New System.Drawing.Point(4, 40)
        Me.ListsTabPage.Margin = New System.Windows.Forms.Padding(2)
        Me.ListsTabPage.Name = "ListsTabPage"
        Me.ListsTabPage.Size = New System.Drawing.Size(1083, 559)
        Me.ListsTabPage.TabIndex = 1
        Me.ListsTabPage.Text = "Lists"
        Me.ListsTabPage.UseVisualStyleBackColor = True
        '
        'ChkAppendable
        '
        Me.ChkAppendable.AutoSize = True
        Me.ChkAppendable.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.Xmldataset, "ListTables.Appendable", True))
        Me.ChkAppendable.Location = New System.Drawing.Point(739, 48)
        Me.ChkAppendable.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkAppendable.Name = "ChkAppendable"
        Me.ChkAppendable.Size = New System.Drawing.Size(102, 17)
        Me.ChkAppendable.TabIndex = 11
        Me.ChkAppendable.Text = "Appendable List"
        Me.ChkAppendable.UseVisualStyleBackColor = True
        '
        'DataGridViewListEntries
        '
        Me.DataGridViewListEntries.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewListEntries.AutoGenerateColumns = False
        Me.DataGridViewListEntries.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewListEntries.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridViewListEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewListEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ListEntryDataGridViewTextBoxColumn, Me.FriendlyNameDataGridViewTextBoxColumn})
        Me.DataGridViewListEntries.DataMember = "ListTables.ListTablesList"
        Me.DataGridViewListEntries.DataSource = Me.Xmldataset
        Me.DataGridViewListEntries.Location = New System.Drawing.Point(22, 76)
        Me.DataGridViewListEntries.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridViewListEntries.Name = "DataGridViewListEntries"
        Me.DataGridViewListEntries.Size = New System.Drawing.Size(1020, 170)
        Me.DataGridViewListEntries.TabIndex = 10
        '
        'ListEntryDataGridViewTextBoxColumn
        '
        Me.ListEntryDataGridViewTextBoxColumn.DataPropertyName = "ListEntry"
        Me.ListEntryDataGridViewTextBoxColumn.HeaderText = "Entry"
        Me.ListEntryDataGridViewTextBoxColumn.Name = "ListEntryDataGridViewTextBoxColumn"
        '
        'FriendlyNameDataGridViewTextBoxColumn
        '
        Me.FriendlyNameDataGridViewTextBoxColumn.DataPropertyName = "FriendlyName"
        Me.FriendlyNameDataGridViewTextBoxColumn.HeaderText = "Friendly Name"
        Me.FriendlyNameDataGridViewTextBoxColumn.Name = "FriendlyNameDataGridViewTextBoxColumn"
        '
        'ChkFriendlyNameList
        '
        Me.ChkFriendlyNameList.AutoSize = True
        Me.ChkFriendlyNameList.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.Xmldataset, "ListTables.FriendlyNameList", True))
        Me.ChkFriendlyNameList.Location = New System.Drawing.Point(845, 48)
        Me.ChkFriendlyNameList.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkFriendlyNameList.Name = "ChkFriendlyNameList"
        Me.ChkFriendlyNameList.Size = New System.Drawing.Size(83, 17)
        Me.ChkFriendlyNameList.TabIndex = 9
        Me.ChkFriendlyNameList.Text = "Friendly List"
        Me.ChkFriendlyNameList.UseVisualStyleBackColor = True
        '
        'CmdRemoveList
        '
        Me.CmdRemoveList.Location = New System.Drawing.Point(601, 42)
        Me.CmdRemoveList.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdRemoveList.Name = "CmdRemoveList"
        Me.CmdRemoveList.Size = New System.Drawing.Size(134, 30)
        Me.CmdRemoveList.TabIndex = 8
        Me.CmdRemoveList.Text = "remove"
        '
        'CmdAddList
        '
        Me.CmdAddList.Location = New System.Drawing.Point(463, 42)
        Me.CmdAddList.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdAddList.Name = "CmdAddList"
        Me.CmdAddList.Size = New System.Drawing.Size(134, 30)
        Me.CmdAddList.TabIndex = 7
        Me.CmdAddList.Text = "add"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(610, 30)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "lblListName"
        '
        'CmbListNames
        '
        Me.CmbListNames.DataSource = Me.Xmldataset
        Me.CmbListNames.DisplayMember = "ListTables.ListName"
        Me.CmbListNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbListNames.ItemHeight = 13
        Me.CmbListNames.Location = New System.Drawing.Point(22, 46)
        Me.CmbListNames.Margin = New System.Windows.Forms.Padding(2)
        Me.CmbListNames.Name = "CmbListNames"
        Me.CmbListNames.Size = New System.Drawing.Size(426, 21)
        Me.CmbListNames.TabIndex = 5
        Me.CmbListNames.ValueMember = "ListTables.ListTablesList.ListName"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "icoMCProperties.ico")
        Me.ImageList1.Images.SetKeyName(1, "icoMCTabs.ico")
        Me.ImageList1.Images.SetKeyName(2, "icoMCLists.ico")
        '
        'GridContextMenu
        '
        Me.GridContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveUp, Me.MoveDown, Me.Delete, Me.Clone})
        Me.GridContextMenu.Name = "GridContextMenu"
        Me.GridContextMenu.ShowImageMargin = False
        Me.GridContextMenu.Size = New System.Drawing.Size(114, 92)
        '
        'MoveUp
        '
        Me.MoveUp.Name = "MoveUp"
        Me.MoveUp.Size = New System.Drawing.Size(113, 22)
        Me.MoveUp.Text = "Move Up"
        '
        'MoveDown
        '
        Me.MoveDown.Name = "MoveDown"
        Me.MoveDown.Size = New System.Drawing.Size(113, 22)
        Me.MoveDown.Text = "Move Down"
        '
        'Delete
        '
        Me.Delete.Name = "Delete"
        Me.Delete.Size = New System.Drawing.Size(113, 22)
        Me.Delete.Text = "Delete"
        '
        'Clone
        '
        Me.Clone.Name = "Clone"
        Me.Clone.Size = New System.Drawing.Size(113, 22)
        Me.Clone.Text = "Clone"
        '
        'FrmMCEditPropertyDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(1096, 650)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdHelp)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdApply)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(763, 688)
        Me.Name = "FrmMCEditPropertyDef"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMCEditPropertyDef"
        CType(Me.DataGridProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Xmldataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PropertiesTabPage.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabsTabPage.ResumeLayout(False)
        CType(Me.TabDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ListsTabPage.ResumeLayout(False)
        Me.ListsTabPage.PerformLayout()
        CType(Me.DataGridViewListEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridProperties As System.Windows.Forms.DataGridView
    Friend WithEvents ChkFriendlyNameList As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewListEntries As System.Windows.Forms.DataGridView
    Friend WithEvents ListEntryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FriendlyNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Clone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropertyNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents proporder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PropertySetDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ControlTypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents LabelDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ListNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents IamDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IptDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IdwDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IpnDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents MandatoryDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DefaultValueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UpperCaseDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents MaxCharDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ShowOnlyDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DividerDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ModeltoidwDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IdwtomodelDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ChkAppendable As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents CmdHelp As System.Windows.Forms.Button
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Public WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PropertiesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ListsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TabsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CmbListNames As System.Windows.Forms.ComboBox
    Friend WithEvents Xmldataset As Fenravia.InventorToolkit.Properties.PropertyDef
    Friend WithEvents TabDataGrid As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdAddList As System.Windows.Forms.Button
    Friend WithEvents CmdRemoveList As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn11 As System.Windows.Forms.DataGridTextBoxColumn
End Class
