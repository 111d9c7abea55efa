Partial Class ExportControls
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportControls))
        Me.ButtonExport = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Filename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Part_Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Stock_Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Revision_Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Material = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Thickness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QTY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuFailedParts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenPart = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBoxFreeText = New System.Windows.Forms.TextBox()
        Me.FileNameLab3 = New System.Windows.Forms.Label()
        Me.ComboBoxFilenameProps = New System.Windows.Forms.ComboBox()
        Me.FileNameLab1 = New System.Windows.Forms.Label()
        Me.GroupBoxExportLocation = New System.Windows.Forms.GroupBox()
        Me.RadioWorkspaceLocation = New System.Windows.Forms.RadioButton()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.RadioBrowseLocation = New System.Windows.Forms.RadioButton()
        Me.RadioAssemblyLocation = New System.Windows.Forms.RadioButton()
        Me.LabelMainInfo = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ButtonCancelFileName = New System.Windows.Forms.Button()
        Me.ButtonViewFilename = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBoxIncludeThicknessUnits = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownThicknessDP = New System.Windows.Forms.NumericUpDown()
        Me.ButtonSaveFileNameFormat = New System.Windows.Forms.Button()
        Me.ButtonBuildFilename = New System.Windows.Forms.Button()
        Me.ButtonAddFreeText = New System.Windows.Forms.Button()
        Me.ButtonAddProp = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBoxDXFTextSize = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownDXFFixedTextSize = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RadioButtonDXFTextSizeScaled = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDXFTextSizeFixed = New System.Windows.Forms.RadioButton()
        Me.ComboBoxDXFTextScale = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxFreeTextDXFText = New System.Windows.Forms.TextBox()
        Me.ComboBoxDXFTextLocation = New System.Windows.Forms.ComboBox()
        Me.LabelDXFTextLocation = New System.Windows.Forms.Label()
        Me.DXFTexLab3 = New System.Windows.Forms.Label()
        Me.DXFTextLab2 = New System.Windows.Forms.Label()
        Me.CheckBoxAddDXFText = New System.Windows.Forms.CheckBox()
        Me.DXFTextLab1 = New System.Windows.Forms.Label()
        Me.ComboBoxDXFTextProps = New System.Windows.Forms.ComboBox()
        Me.ButtonAddDXFNewLine = New System.Windows.Forms.Button()
        Me.ButtonAddFreeTextDXFText = New System.Windows.Forms.Button()
        Me.ButtonSaveDXFTextFormat = New System.Windows.Forms.Button()
        Me.ButtonCancelDXFText = New System.Windows.Forms.Button()
        Me.ButtonViewDXFText = New System.Windows.Forms.Button()
        Me.ButtonBuildDXFText = New System.Windows.Forms.Button()
        Me.ButtonAddPropDXFText = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ButtonLayerSettings = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CheckBoxSimplifySplines = New System.Windows.Forms.CheckBox()
        Me.CheckBoxRebaseToFirstQuadrant = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMergePolyLines = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxDXFVersion = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxFilterOutReferenceComps = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilterOutInvisibleComps = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonRowMergeByPartNumber = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRowMergeByFileName = New System.Windows.Forms.RadioButton()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.TextBoxTextBuilder = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelUpdating = New System.Windows.Forms.Label()
        Me.HelpInfoButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuFailedParts.SuspendLayout()
        Me.GroupBoxExportLocation.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDownThicknessDP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBoxDXFTextSize.SuspendLayout()
        CType(Me.NumericUpDownDXFFixedTextSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonExport
        '
        Me.ButtonExport.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonExport.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonExport.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonExport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonExport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonExport.Location = New System.Drawing.Point(659, 628)
        Me.ButtonExport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonExport.Name = "ButtonExport"
        Me.ButtonExport.Size = New System.Drawing.Size(189, 40)
        Me.ButtonExport.TabIndex = 0
        Me.ButtonExport.Text = "Export"
        Me.ButtonExport.UseVisualStyleBackColor = False
        '
        'DGV
        '
        Me.DGV.AccessibleName = "DataGridView1"
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGV.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Filename, Me.Part_Number, Me.Stock_Number, Me.Description, Me.Revision_Number, Me.Material, Me.Thickness, Me.QTY})
        Me.DGV.ContextMenuStrip = Me.ContextMenuFailedParts
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV.Location = New System.Drawing.Point(14, 191)
        Me.DGV.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(1031, 429)
        Me.DGV.TabIndex = 1
        '
        'Filename
        '
        Me.Filename.HeaderText = "Filename"
        Me.Filename.Name = "Filename"
        Me.Filename.Width = 79
        '
        'Part_Number
        '
        Me.Part_Number.HeaderText = "Part Number"
        Me.Part_Number.Name = "Part_Number"
        Me.Part_Number.Width = 93
        '
        'Stock_Number
        '
        Me.Stock_Number.HeaderText = "Stock Number"
        Me.Stock_Number.Name = "Stock_Number"
        Me.Stock_Number.Width = 101
        '
        'Description
        '
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.Width = 92
        '
        'Revision_Number
        '
        Me.Revision_Number.HeaderText = "Revision Number"
        Me.Revision_Number.Name = "Revision_Number"
        Me.Revision_Number.Width = 112
        '
        'Material
        '
        Me.Material.HeaderText = "Material"
        Me.Material.Name = "Material"
        Me.Material.Width = 73
        '
        'Thickness
        '
        Me.Thickness.HeaderText = "Thickness"
        Me.Thickness.Name = "Thickness"
        Me.Thickness.Width = 85
        '
        'QTY
        '
        Me.QTY.HeaderText = "QTY"
        Me.QTY.Name = "QTY"
        Me.QTY.Width = 57
        '
        'ContextMenuFailedParts
        '
        Me.ContextMenuFailedParts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenPart})
        Me.ContextMenuFailedParts.Name = "ContextMenuFailedParts"
        Me.ContextMenuFailedParts.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ContextMenuFailedParts.Size = New System.Drawing.Size(191, 26)
        '
        'OpenPart
        '
        Me.OpenPart.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenPart.Name = "OpenPart"
        Me.OpenPart.Size = New System.Drawing.Size(190, 22)
        Me.OpenPart.Text = "Open Part (and Exit)"
        '
        'TextBoxFreeText
        '
        Me.TextBoxFreeText.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBoxFreeText.Location = New System.Drawing.Point(174, 66)
        Me.TextBoxFreeText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextBoxFreeText.Name = "TextBoxFreeText"
        Me.TextBoxFreeText.Size = New System.Drawing.Size(181, 22)
        Me.TextBoxFreeText.TabIndex = 18
        Me.TextBoxFreeText.Text = "Enter Text Here..."
        '
        'FileNameLab3
        '
        Me.FileNameLab3.AutoSize = True
        Me.FileNameLab3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameLab3.Location = New System.Drawing.Point(96, 70)
        Me.FileNameLab3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNameLab3.Name = "FileNameLab3"
        Me.FileNameLab3.Size = New System.Drawing.Size(61, 14)
        Me.FileNameLab3.TabIndex = 17
        Me.FileNameLab3.Text = "Free Text"
        '
        'ComboBoxFilenameProps
        '
        Me.ComboBoxFilenameProps.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboBoxFilenameProps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilenameProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxFilenameProps.FormattingEnabled = True
        Me.ComboBoxFilenameProps.Location = New System.Drawing.Point(173, 30)
        Me.ComboBoxFilenameProps.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxFilenameProps.Name = "ComboBoxFilenameProps"
        Me.ComboBoxFilenameProps.Size = New System.Drawing.Size(181, 22)
        Me.ComboBoxFilenameProps.TabIndex = 8
        '
        'FileNameLab1
        '
        Me.FileNameLab1.AutoSize = True
        Me.FileNameLab1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameLab1.Location = New System.Drawing.Point(96, 35)
        Me.FileNameLab1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNameLab1.Name = "FileNameLab1"
        Me.FileNameLab1.Size = New System.Drawing.Size(54, 14)
        Me.FileNameLab1.TabIndex = 13
        Me.FileNameLab1.Text = "Property"
        '
        'GroupBoxExportLocation
        '
        Me.GroupBoxExportLocation.Controls.Add(Me.RadioWorkspaceLocation)
        Me.GroupBoxExportLocation.Controls.Add(Me.ButtonBrowse)
        Me.GroupBoxExportLocation.Controls.Add(Me.RadioBrowseLocation)
        Me.GroupBoxExportLocation.Controls.Add(Me.RadioAssemblyLocation)
        Me.GroupBoxExportLocation.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxExportLocation.Location = New System.Drawing.Point(14, 13)
        Me.GroupBoxExportLocation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBoxExportLocation.Name = "GroupBoxExportLocation"
        Me.GroupBoxExportLocation.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBoxExportLocation.Size = New System.Drawing.Size(230, 140)
        Me.GroupBoxExportLocation.TabIndex = 3
        Me.GroupBoxExportLocation.TabStop = False
        Me.GroupBoxExportLocation.Text = "Export Location"
        '
        'RadioWorkspaceLocation
        '
        Me.RadioWorkspaceLocation.AutoSize = True
        Me.RadioWorkspaceLocation.Location = New System.Drawing.Point(18, 50)
        Me.RadioWorkspaceLocation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioWorkspaceLocation.Name = "RadioWorkspaceLocation"
        Me.RadioWorkspaceLocation.Size = New System.Drawing.Size(180, 18)
        Me.RadioWorkspaceLocation.TabIndex = 6
        Me.RadioWorkspaceLocation.TabStop = True
        Me.RadioWorkspaceLocation.Text = "Top Level Workspace Folder"
        Me.RadioWorkspaceLocation.UseVisualStyleBackColor = True
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBrowse.Image = CType(resources.GetObject("ButtonBrowse.Image"), System.Drawing.Image)
        Me.ButtonBrowse.Location = New System.Drawing.Point(148, 76)
        Me.ButtonBrowse.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(74, 30)
        Me.ButtonBrowse.TabIndex = 0
        Me.ButtonBrowse.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonBrowse.UseVisualStyleBackColor = False
        '
        'RadioBrowseLocation
        '
        Me.RadioBrowseLocation.AutoSize = True
        Me.RadioBrowseLocation.Location = New System.Drawing.Point(18, 80)
        Me.RadioBrowseLocation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioBrowseLocation.Name = "RadioBrowseLocation"
        Me.RadioBrowseLocation.Size = New System.Drawing.Size(121, 18)
        Me.RadioBrowseLocation.TabIndex = 5
        Me.RadioBrowseLocation.TabStop = True
        Me.RadioBrowseLocation.Text = "Browse for Folder"
        Me.RadioBrowseLocation.UseVisualStyleBackColor = True
        '
        'RadioAssemblyLocation
        '
        Me.RadioAssemblyLocation.AutoSize = True
        Me.RadioAssemblyLocation.Checked = True
        Me.RadioAssemblyLocation.Location = New System.Drawing.Point(18, 20)
        Me.RadioAssemblyLocation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioAssemblyLocation.Name = "RadioAssemblyLocation"
        Me.RadioAssemblyLocation.Size = New System.Drawing.Size(189, 18)
        Me.RadioAssemblyLocation.TabIndex = 4
        Me.RadioAssemblyLocation.TabStop = True
        Me.RadioAssemblyLocation.Text = "Same Folder As This Assembly"
        Me.RadioAssemblyLocation.UseVisualStyleBackColor = True
        '
        'LabelMainInfo
        '
        Me.LabelMainInfo.AutoSize = True
        Me.LabelMainInfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabelMainInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMainInfo.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.LabelMainInfo.Location = New System.Drawing.Point(14, 166)
        Me.LabelMainInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMainInfo.Name = "LabelMainInfo"
        Me.LabelMainInfo.Size = New System.Drawing.Size(146, 14)
        Me.LabelMainInfo.TabIndex = 4
        Me.LabelMainInfo.Text = "Current Export Location: "
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonClose.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonClose.Location = New System.Drawing.Point(856, 628)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(189, 40)
        Me.ButtonClose.TabIndex = 6
        Me.ButtonClose.Text = "Cancel"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 655)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(638, 13)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(241, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 14)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Edit Layer Settings"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(251, -2)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(794, 155)
        Me.TabControl1.TabIndex = 22
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ButtonCancelFileName)
        Me.TabPage1.Controls.Add(Me.ButtonViewFilename)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.ButtonSaveFileNameFormat)
        Me.TabPage1.Controls.Add(Me.FileNameLab1)
        Me.TabPage1.Controls.Add(Me.TextBoxFreeText)
        Me.TabPage1.Controls.Add(Me.ButtonBuildFilename)
        Me.TabPage1.Controls.Add(Me.ButtonAddFreeText)
        Me.TabPage1.Controls.Add(Me.FileNameLab3)
        Me.TabPage1.Controls.Add(Me.ButtonAddProp)
        Me.TabPage1.Controls.Add(Me.ComboBoxFilenameProps)
        Me.TabPage1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage1.Size = New System.Drawing.Size(786, 128)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "File Naming"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButtonCancelFileName
        '
        Me.ButtonCancelFileName.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonCancelFileName.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonCancelFileName.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonCancelFileName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancelFileName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancelFileName.Image = CType(resources.GetObject("ButtonCancelFileName.Image"), System.Drawing.Image)
        Me.ButtonCancelFileName.Location = New System.Drawing.Point(467, 30)
        Me.ButtonCancelFileName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonCancelFileName.Name = "ButtonCancelFileName"
        Me.ButtonCancelFileName.Size = New System.Drawing.Size(55, 58)
        Me.ButtonCancelFileName.TabIndex = 20
        Me.ButtonCancelFileName.UseVisualStyleBackColor = True
        '
        'ButtonViewFilename
        '
        Me.ButtonViewFilename.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonViewFilename.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonViewFilename.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonViewFilename.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonViewFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonViewFilename.Image = CType(resources.GetObject("ButtonViewFilename.Image"), System.Drawing.Image)
        Me.ButtonViewFilename.Location = New System.Drawing.Point(10, 33)
        Me.ButtonViewFilename.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonViewFilename.Name = "ButtonViewFilename"
        Me.ButtonViewFilename.Size = New System.Drawing.Size(38, 54)
        Me.ButtonViewFilename.TabIndex = 9
        Me.ButtonViewFilename.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CheckBoxIncludeThicknessUnits)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownThicknessDP)
        Me.GroupBox3.Location = New System.Drawing.Point(601, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(175, 100)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Thickness Format"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(49, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 14)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Decimal Places"
        '
        'CheckBoxIncludeThicknessUnits
        '
        Me.CheckBoxIncludeThicknessUnits.AutoSize = True
        Me.CheckBoxIncludeThicknessUnits.Location = New System.Drawing.Point(17, 21)
        Me.CheckBoxIncludeThicknessUnits.Name = "CheckBoxIncludeThicknessUnits"
        Me.CheckBoxIncludeThicknessUnits.Size = New System.Drawing.Size(133, 18)
        Me.CheckBoxIncludeThicknessUnits.TabIndex = 21
        Me.CheckBoxIncludeThicknessUnits.Text = "Include Units String"
        Me.CheckBoxIncludeThicknessUnits.UseVisualStyleBackColor = True
        '
        'NumericUpDownThicknessDP
        '
        Me.NumericUpDownThicknessDP.Location = New System.Drawing.Point(17, 45)
        Me.NumericUpDownThicknessDP.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDownThicknessDP.Name = "NumericUpDownThicknessDP"
        Me.NumericUpDownThicknessDP.Size = New System.Drawing.Size(27, 22)
        Me.NumericUpDownThicknessDP.TabIndex = 22
        '
        'ButtonSaveFileNameFormat
        '
        Me.ButtonSaveFileNameFormat.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonSaveFileNameFormat.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonSaveFileNameFormat.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonSaveFileNameFormat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveFileNameFormat.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSaveFileNameFormat.Image = CType(resources.GetObject("ButtonSaveFileNameFormat.Image"), System.Drawing.Image)
        Me.ButtonSaveFileNameFormat.Location = New System.Drawing.Point(404, 30)
        Me.ButtonSaveFileNameFormat.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonSaveFileNameFormat.Name = "ButtonSaveFileNameFormat"
        Me.ButtonSaveFileNameFormat.Size = New System.Drawing.Size(59, 58)
        Me.ButtonSaveFileNameFormat.TabIndex = 19
        Me.ButtonSaveFileNameFormat.UseVisualStyleBackColor = True
        '
        'ButtonBuildFilename
        '
        Me.ButtonBuildFilename.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonBuildFilename.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonBuildFilename.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonBuildFilename.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBuildFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBuildFilename.Image = CType(resources.GetObject("ButtonBuildFilename.Image"), System.Drawing.Image)
        Me.ButtonBuildFilename.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonBuildFilename.Location = New System.Drawing.Point(54, 33)
        Me.ButtonBuildFilename.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonBuildFilename.Name = "ButtonBuildFilename"
        Me.ButtonBuildFilename.Size = New System.Drawing.Size(39, 54)
        Me.ButtonBuildFilename.TabIndex = 8
        Me.ButtonBuildFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBuildFilename.UseVisualStyleBackColor = True
        '
        'ButtonAddFreeText
        '
        Me.ButtonAddFreeText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAddFreeText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonAddFreeText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAddFreeText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddFreeText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddFreeText.Image = CType(resources.GetObject("ButtonAddFreeText.Image"), System.Drawing.Image)
        Me.ButtonAddFreeText.Location = New System.Drawing.Point(362, 65)
        Me.ButtonAddFreeText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonAddFreeText.Name = "ButtonAddFreeText"
        Me.ButtonAddFreeText.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAddFreeText.TabIndex = 16
        Me.ButtonAddFreeText.UseVisualStyleBackColor = True
        '
        'ButtonAddProp
        '
        Me.ButtonAddProp.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAddProp.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonAddProp.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAddProp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddProp.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddProp.Image = CType(resources.GetObject("ButtonAddProp.Image"), System.Drawing.Image)
        Me.ButtonAddProp.Location = New System.Drawing.Point(362, 31)
        Me.ButtonAddProp.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonAddProp.Name = "ButtonAddProp"
        Me.ButtonAddProp.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAddProp.TabIndex = 10
        Me.ButtonAddProp.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBoxDXFTextSize)
        Me.TabPage2.Controls.Add(Me.TextBoxFreeTextDXFText)
        Me.TabPage2.Controls.Add(Me.ComboBoxDXFTextLocation)
        Me.TabPage2.Controls.Add(Me.LabelDXFTextLocation)
        Me.TabPage2.Controls.Add(Me.DXFTexLab3)
        Me.TabPage2.Controls.Add(Me.DXFTextLab2)
        Me.TabPage2.Controls.Add(Me.CheckBoxAddDXFText)
        Me.TabPage2.Controls.Add(Me.DXFTextLab1)
        Me.TabPage2.Controls.Add(Me.ComboBoxDXFTextProps)
        Me.TabPage2.Controls.Add(Me.ButtonAddDXFNewLine)
        Me.TabPage2.Controls.Add(Me.ButtonAddFreeTextDXFText)
        Me.TabPage2.Controls.Add(Me.ButtonSaveDXFTextFormat)
        Me.TabPage2.Controls.Add(Me.ButtonCancelDXFText)
        Me.TabPage2.Controls.Add(Me.ButtonViewDXFText)
        Me.TabPage2.Controls.Add(Me.ButtonBuildDXFText)
        Me.TabPage2.Controls.Add(Me.ButtonAddPropDXFText)
        Me.TabPage2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage2.Size = New System.Drawing.Size(786, 128)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Add Text Inside DXF"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBoxDXFTextSize
        '
        Me.GroupBoxDXFTextSize.Controls.Add(Me.NumericUpDownDXFFixedTextSize)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.Label4)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.Label12)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.RadioButtonDXFTextSizeScaled)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.RadioButtonDXFTextSizeFixed)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.ComboBoxDXFTextScale)
        Me.GroupBoxDXFTextSize.Controls.Add(Me.Label2)
        Me.GroupBoxDXFTextSize.Location = New System.Drawing.Point(531, 30)
        Me.GroupBoxDXFTextSize.Name = "GroupBoxDXFTextSize"
        Me.GroupBoxDXFTextSize.Size = New System.Drawing.Size(253, 92)
        Me.GroupBoxDXFTextSize.TabIndex = 45
        Me.GroupBoxDXFTextSize.TabStop = False
        '
        'NumericUpDownDXFFixedTextSize
        '
        Me.NumericUpDownDXFFixedTextSize.BackColor = System.Drawing.SystemColors.ControlLight
        Me.NumericUpDownDXFFixedTextSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDownDXFFixedTextSize.Location = New System.Drawing.Point(11, 57)
        Me.NumericUpDownDXFFixedTextSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownDXFFixedTextSize.Name = "NumericUpDownDXFFixedTextSize"
        Me.NumericUpDownDXFFixedTextSize.Size = New System.Drawing.Size(105, 22)
        Me.NumericUpDownDXFFixedTextSize.TabIndex = 256
        Me.NumericUpDownDXFFixedTextSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightGray
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.Location = New System.Drawing.Point(11, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(228, 2)
        Me.Label4.TabIndex = 255
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LightGray
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.Location = New System.Drawing.Point(124, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(2, 65)
        Me.Label12.TabIndex = 254
        '
        'RadioButtonDXFTextSizeScaled
        '
        Me.RadioButtonDXFTextSizeScaled.AutoSize = True
        Me.RadioButtonDXFTextSizeScaled.Location = New System.Drawing.Point(137, 33)
        Me.RadioButtonDXFTextSizeScaled.Name = "RadioButtonDXFTextSizeScaled"
        Me.RadioButtonDXFTextSizeScaled.Size = New System.Drawing.Size(72, 18)
        Me.RadioButtonDXFTextSizeScaled.TabIndex = 47
        Me.RadioButtonDXFTextSizeScaled.TabStop = True
        Me.RadioButtonDXFTextSizeScaled.Text = "to Scale"
        Me.RadioButtonDXFTextSizeScaled.UseVisualStyleBackColor = True
        '
        'RadioButtonDXFTextSizeFixed
        '
        Me.RadioButtonDXFTextSizeFixed.AutoSize = True
        Me.RadioButtonDXFTextSizeFixed.Location = New System.Drawing.Point(11, 34)
        Me.RadioButtonDXFTextSizeFixed.Name = "RadioButtonDXFTextSizeFixed"
        Me.RadioButtonDXFTextSizeFixed.Size = New System.Drawing.Size(53, 18)
        Me.RadioButtonDXFTextSizeFixed.TabIndex = 46
        Me.RadioButtonDXFTextSizeFixed.TabStop = True
        Me.RadioButtonDXFTextSizeFixed.Text = "Fixed"
        Me.RadioButtonDXFTextSizeFixed.UseVisualStyleBackColor = True
        '
        'ComboBoxDXFTextScale
        '
        Me.ComboBoxDXFTextScale.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboBoxDXFTextScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDXFTextScale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDXFTextScale.FormattingEnabled = True
        Me.ComboBoxDXFTextScale.Items.AddRange(New Object() {"1", "1/2", "1/3", "1/4", "1/8", "1/10", "1/15", "1/20", "1/30", "1/40", "1/50", "1/100", "1/200"})
        Me.ComboBoxDXFTextScale.Location = New System.Drawing.Point(137, 57)
        Me.ComboBoxDXFTextScale.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxDXFTextScale.Name = "ComboBoxDXFTextScale"
        Me.ComboBoxDXFTextScale.Size = New System.Drawing.Size(107, 22)
        Me.ComboBoxDXFTextScale.TabIndex = 45
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(96, 12)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 14)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Text Size"
        '
        'TextBoxFreeTextDXFText
        '
        Me.TextBoxFreeTextDXFText.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBoxFreeTextDXFText.Location = New System.Drawing.Point(174, 66)
        Me.TextBoxFreeTextDXFText.Name = "TextBoxFreeTextDXFText"
        Me.TextBoxFreeTextDXFText.Size = New System.Drawing.Size(181, 22)
        Me.TextBoxFreeTextDXFText.TabIndex = 41
        Me.TextBoxFreeTextDXFText.Text = "Enter Text Here..."
        '
        'ComboBoxDXFTextLocation
        '
        Me.ComboBoxDXFTextLocation.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboBoxDXFTextLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDXFTextLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDXFTextLocation.FormattingEnabled = True
        Me.ComboBoxDXFTextLocation.Items.AddRange(New Object() {"Centre", "Top Left", "Top Right", "Bottom Left", "Bottom Right"})
        Me.ComboBoxDXFTextLocation.Location = New System.Drawing.Point(639, 10)
        Me.ComboBoxDXFTextLocation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxDXFTextLocation.Name = "ComboBoxDXFTextLocation"
        Me.ComboBoxDXFTextLocation.Size = New System.Drawing.Size(145, 22)
        Me.ComboBoxDXFTextLocation.TabIndex = 42
        '
        'LabelDXFTextLocation
        '
        Me.LabelDXFTextLocation.AutoSize = True
        Me.LabelDXFTextLocation.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDXFTextLocation.Location = New System.Drawing.Point(537, 14)
        Me.LabelDXFTextLocation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDXFTextLocation.Name = "LabelDXFTextLocation"
        Me.LabelDXFTextLocation.Size = New System.Drawing.Size(83, 14)
        Me.LabelDXFTextLocation.TabIndex = 43
        Me.LabelDXFTextLocation.Text = "Text Location"
        '
        'DXFTexLab3
        '
        Me.DXFTexLab3.AutoSize = True
        Me.DXFTexLab3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DXFTexLab3.Location = New System.Drawing.Point(299, 100)
        Me.DXFTexLab3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DXFTexLab3.Name = "DXFTexLab3"
        Me.DXFTexLab3.Size = New System.Drawing.Size(58, 14)
        Me.DXFTexLab3.TabIndex = 38
        Me.DXFTexLab3.Text = "New Line"
        '
        'DXFTextLab2
        '
        Me.DXFTextLab2.AutoSize = True
        Me.DXFTextLab2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DXFTextLab2.Location = New System.Drawing.Point(96, 70)
        Me.DXFTextLab2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DXFTextLab2.Name = "DXFTextLab2"
        Me.DXFTextLab2.Size = New System.Drawing.Size(61, 14)
        Me.DXFTextLab2.TabIndex = 37
        Me.DXFTextLab2.Text = "Free Text"
        '
        'CheckBoxAddDXFText
        '
        Me.CheckBoxAddDXFText.AutoSize = True
        Me.CheckBoxAddDXFText.Location = New System.Drawing.Point(11, 8)
        Me.CheckBoxAddDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckBoxAddDXFText.Name = "CheckBoxAddDXFText"
        Me.CheckBoxAddDXFText.Size = New System.Drawing.Size(139, 18)
        Me.CheckBoxAddDXFText.TabIndex = 35
        Me.CheckBoxAddDXFText.Text = "Add Text Inside DXF"
        Me.CheckBoxAddDXFText.UseVisualStyleBackColor = True
        '
        'DXFTextLab1
        '
        Me.DXFTextLab1.AutoSize = True
        Me.DXFTextLab1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DXFTextLab1.Location = New System.Drawing.Point(96, 35)
        Me.DXFTextLab1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DXFTextLab1.Name = "DXFTextLab1"
        Me.DXFTextLab1.Size = New System.Drawing.Size(54, 14)
        Me.DXFTextLab1.TabIndex = 29
        Me.DXFTextLab1.Text = "Property"
        '
        'ComboBoxDXFTextProps
        '
        Me.ComboBoxDXFTextProps.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboBoxDXFTextProps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDXFTextProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDXFTextProps.FormattingEnabled = True
        Me.ComboBoxDXFTextProps.Location = New System.Drawing.Point(173, 30)
        Me.ComboBoxDXFTextProps.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxDXFTextProps.Name = "ComboBoxDXFTextProps"
        Me.ComboBoxDXFTextProps.Size = New System.Drawing.Size(181, 22)
        Me.ComboBoxDXFTextProps.TabIndex = 27
        '
        'ButtonAddDXFNewLine
        '
        Me.ButtonAddDXFNewLine.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAddDXFNewLine.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonAddDXFNewLine.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAddDXFNewLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddDXFNewLine.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddDXFNewLine.Image = CType(resources.GetObject("ButtonAddDXFNewLine.Image"), System.Drawing.Image)
        Me.ButtonAddDXFNewLine.Location = New System.Drawing.Point(362, 97)
        Me.ButtonAddDXFNewLine.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonAddDXFNewLine.Name = "ButtonAddDXFNewLine"
        Me.ButtonAddDXFNewLine.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAddDXFNewLine.TabIndex = 40
        Me.ButtonAddDXFNewLine.UseVisualStyleBackColor = True
        '
        'ButtonAddFreeTextDXFText
        '
        Me.ButtonAddFreeTextDXFText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAddFreeTextDXFText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonAddFreeTextDXFText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAddFreeTextDXFText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddFreeTextDXFText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddFreeTextDXFText.Image = CType(resources.GetObject("ButtonAddFreeTextDXFText.Image"), System.Drawing.Image)
        Me.ButtonAddFreeTextDXFText.Location = New System.Drawing.Point(362, 65)
        Me.ButtonAddFreeTextDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonAddFreeTextDXFText.Name = "ButtonAddFreeTextDXFText"
        Me.ButtonAddFreeTextDXFText.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAddFreeTextDXFText.TabIndex = 39
        Me.ButtonAddFreeTextDXFText.UseVisualStyleBackColor = True
        '
        'ButtonSaveDXFTextFormat
        '
        Me.ButtonSaveDXFTextFormat.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonSaveDXFTextFormat.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonSaveDXFTextFormat.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonSaveDXFTextFormat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveDXFTextFormat.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSaveDXFTextFormat.Image = My.Resources.Resources.Save2
        Me.ButtonSaveDXFTextFormat.Location = New System.Drawing.Point(404, 30)
        Me.ButtonSaveDXFTextFormat.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonSaveDXFTextFormat.Name = "ButtonSaveDXFTextFormat"
        Me.ButtonSaveDXFTextFormat.Size = New System.Drawing.Size(59, 92)
        Me.ButtonSaveDXFTextFormat.TabIndex = 33
        Me.ButtonSaveDXFTextFormat.UseVisualStyleBackColor = True
        '
        'ButtonCancelDXFText
        '
        Me.ButtonCancelDXFText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonCancelDXFText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonCancelDXFText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonCancelDXFText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancelDXFText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancelDXFText.Image = My.Resources.Resources.Cancel32x322
        Me.ButtonCancelDXFText.Location = New System.Drawing.Point(467, 30)
        Me.ButtonCancelDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonCancelDXFText.Name = "ButtonCancelDXFText"
        Me.ButtonCancelDXFText.Size = New System.Drawing.Size(55, 92)
        Me.ButtonCancelDXFText.TabIndex = 34
        Me.ButtonCancelDXFText.UseVisualStyleBackColor = True
        '
        'ButtonViewDXFText
        '
        Me.ButtonViewDXFText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonViewDXFText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonViewDXFText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonViewDXFText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonViewDXFText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonViewDXFText.Image = My.Resources.Resources.Question2
        Me.ButtonViewDXFText.Location = New System.Drawing.Point(10, 33)
        Me.ButtonViewDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonViewDXFText.Name = "ButtonViewDXFText"
        Me.ButtonViewDXFText.Size = New System.Drawing.Size(38, 54)
        Me.ButtonViewDXFText.TabIndex = 25
        Me.ButtonViewDXFText.UseVisualStyleBackColor = True
        '
        'ButtonBuildDXFText
        '
        Me.ButtonBuildDXFText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonBuildDXFText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonBuildDXFText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonBuildDXFText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBuildDXFText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBuildDXFText.Image = My.Resources.Resources.Pen2
        Me.ButtonBuildDXFText.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonBuildDXFText.Location = New System.Drawing.Point(54, 33)
        Me.ButtonBuildDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonBuildDXFText.Name = "ButtonBuildDXFText"
        Me.ButtonBuildDXFText.Size = New System.Drawing.Size(39, 54)
        Me.ButtonBuildDXFText.TabIndex = 23
        Me.ButtonBuildDXFText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBuildDXFText.UseVisualStyleBackColor = True
        '
        'ButtonAddPropDXFText
        '
        Me.ButtonAddPropDXFText.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAddPropDXFText.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonAddPropDXFText.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAddPropDXFText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddPropDXFText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddPropDXFText.Image = CType(resources.GetObject("ButtonAddPropDXFText.Image"), System.Drawing.Image)
        Me.ButtonAddPropDXFText.Location = New System.Drawing.Point(362, 31)
        Me.ButtonAddPropDXFText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonAddPropDXFText.Name = "ButtonAddPropDXFText"
        Me.ButtonAddPropDXFText.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAddPropDXFText.TabIndex = 28
        Me.ButtonAddPropDXFText.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ButtonLayerSettings)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabPage3.Size = New System.Drawing.Size(786, 128)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Layer Settings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ButtonLayerSettings
        '
        Me.ButtonLayerSettings.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonLayerSettings.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonLayerSettings.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonLayerSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLayerSettings.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonLayerSettings.Image = CType(resources.GetObject("ButtonLayerSettings.Image"), System.Drawing.Image)
        Me.ButtonLayerSettings.Location = New System.Drawing.Point(7, 50)
        Me.ButtonLayerSettings.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonLayerSettings.Name = "ButtonLayerSettings"
        Me.ButtonLayerSettings.Size = New System.Drawing.Size(518, 54)
        Me.ButtonLayerSettings.TabIndex = 21
        Me.ButtonLayerSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonLayerSettings.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CheckBoxSimplifySplines)
        Me.TabPage4.Controls.Add(Me.CheckBoxRebaseToFirstQuadrant)
        Me.TabPage4.Controls.Add(Me.CheckBoxMergePolyLines)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(786, 128)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Geometry"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CheckBoxSimplifySplines
        '
        Me.CheckBoxSimplifySplines.AutoSize = True
        Me.CheckBoxSimplifySplines.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxSimplifySplines.Location = New System.Drawing.Point(14, 37)
        Me.CheckBoxSimplifySplines.Name = "CheckBoxSimplifySplines"
        Me.CheckBoxSimplifySplines.Size = New System.Drawing.Size(107, 18)
        Me.CheckBoxSimplifySplines.TabIndex = 42
        Me.CheckBoxSimplifySplines.Text = "Simplify Splines"
        Me.CheckBoxSimplifySplines.UseVisualStyleBackColor = True
        '
        'CheckBoxRebaseToFirstQuadrant
        '
        Me.CheckBoxRebaseToFirstQuadrant.AutoSize = True
        Me.CheckBoxRebaseToFirstQuadrant.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxRebaseToFirstQuadrant.Location = New System.Drawing.Point(14, 61)
        Me.CheckBoxRebaseToFirstQuadrant.Name = "CheckBoxRebaseToFirstQuadrant"
        Me.CheckBoxRebaseToFirstQuadrant.Size = New System.Drawing.Size(220, 18)
        Me.CheckBoxRebaseToFirstQuadrant.TabIndex = 41
        Me.CheckBoxRebaseToFirstQuadrant.Text = "Rebase Geometry to First Quadrant"
        Me.CheckBoxRebaseToFirstQuadrant.UseVisualStyleBackColor = True
        '
        'CheckBoxMergePolyLines
        '
        Me.CheckBoxMergePolyLines.AutoSize = True
        Me.CheckBoxMergePolyLines.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxMergePolyLines.Location = New System.Drawing.Point(14, 13)
        Me.CheckBoxMergePolyLines.Name = "CheckBoxMergePolyLines"
        Me.CheckBoxMergePolyLines.Size = New System.Drawing.Size(266, 18)
        Me.CheckBoxMergePolyLines.TabIndex = 40
        Me.CheckBoxMergePolyLines.Text = "Merge Outer Profiles into AutoCAD Polylines"
        Me.CheckBoxMergePolyLines.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.ComboBoxDXFVersion)
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(786, 128)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Options"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 14)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "AutoCAD DXF Version"
        '
        'ComboBoxDXFVersion
        '
        Me.ComboBoxDXFVersion.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboBoxDXFVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDXFVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDXFVersion.FormattingEnabled = True
        Me.ComboBoxDXFVersion.Items.AddRange(New Object() {"R12", "2000"})
        Me.ComboBoxDXFVersion.Location = New System.Drawing.Point(150, 97)
        Me.ComboBoxDXFVersion.Name = "ComboBoxDXFVersion"
        Me.ComboBoxDXFVersion.Size = New System.Drawing.Size(106, 22)
        Me.ComboBoxDXFVersion.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxFilterOutReferenceComps)
        Me.GroupBox2.Controls.Add(Me.CheckBoxFilterOutInvisibleComps)
        Me.GroupBox2.Location = New System.Drawing.Point(228, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 78)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filtering"
        '
        'CheckBoxFilterOutReferenceComps
        '
        Me.CheckBoxFilterOutReferenceComps.AutoSize = True
        Me.CheckBoxFilterOutReferenceComps.Location = New System.Drawing.Point(5, 21)
        Me.CheckBoxFilterOutReferenceComps.Name = "CheckBoxFilterOutReferenceComps"
        Me.CheckBoxFilterOutReferenceComps.Size = New System.Drawing.Size(201, 18)
        Me.CheckBoxFilterOutReferenceComps.TabIndex = 1
        Me.CheckBoxFilterOutReferenceComps.Text = "Exclude Reference Components"
        Me.CheckBoxFilterOutReferenceComps.UseVisualStyleBackColor = True
        '
        'CheckBoxFilterOutInvisibleComps
        '
        Me.CheckBoxFilterOutInvisibleComps.AutoSize = True
        Me.CheckBoxFilterOutInvisibleComps.Location = New System.Drawing.Point(5, 45)
        Me.CheckBoxFilterOutInvisibleComps.Name = "CheckBoxFilterOutInvisibleComps"
        Me.CheckBoxFilterOutInvisibleComps.Size = New System.Drawing.Size(187, 18)
        Me.CheckBoxFilterOutInvisibleComps.TabIndex = 2
        Me.CheckBoxFilterOutInvisibleComps.Text = "Exclude Invisible Components"
        Me.CheckBoxFilterOutInvisibleComps.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonRowMergeByPartNumber)
        Me.GroupBox1.Controls.Add(Me.RadioButtonRowMergeByFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Row Merging"
        '
        'RadioButtonRowMergeByPartNumber
        '
        Me.RadioButtonRowMergeByPartNumber.AutoSize = True
        Me.RadioButtonRowMergeByPartNumber.Location = New System.Drawing.Point(17, 45)
        Me.RadioButtonRowMergeByPartNumber.Name = "RadioButtonRowMergeByPartNumber"
        Me.RadioButtonRowMergeByPartNumber.Size = New System.Drawing.Size(164, 18)
        Me.RadioButtonRowMergeByPartNumber.TabIndex = 1
        Me.RadioButtonRowMergeByPartNumber.TabStop = True
        Me.RadioButtonRowMergeByPartNumber.Text = "By Part Number iProperty"
        Me.RadioButtonRowMergeByPartNumber.UseVisualStyleBackColor = True
        '
        'RadioButtonRowMergeByFileName
        '
        Me.RadioButtonRowMergeByFileName.AutoSize = True
        Me.RadioButtonRowMergeByFileName.Location = New System.Drawing.Point(17, 21)
        Me.RadioButtonRowMergeByFileName.Name = "RadioButtonRowMergeByFileName"
        Me.RadioButtonRowMergeByFileName.Size = New System.Drawing.Size(94, 18)
        Me.RadioButtonRowMergeByFileName.TabIndex = 0
        Me.RadioButtonRowMergeByFileName.TabStop = True
        Me.RadioButtonRowMergeByFileName.Text = "By File Name"
        Me.RadioButtonRowMergeByFileName.UseVisualStyleBackColor = True
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressLabel.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ProgressLabel.Location = New System.Drawing.Point(11, 631)
        Me.ProgressLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(57, 14)
        Me.ProgressLabel.TabIndex = 23
        Me.ProgressLabel.Text = "InfoLabel"
        '
        'TextBoxTextBuilder
        '
        Me.TextBoxTextBuilder.BackColor = System.Drawing.SystemColors.Control
        Me.TextBoxTextBuilder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxTextBuilder.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxTextBuilder.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.TextBoxTextBuilder.HideSelection = False
        Me.TextBoxTextBuilder.Location = New System.Drawing.Point(14, 191)
        Me.TextBoxTextBuilder.Multiline = True
        Me.TextBoxTextBuilder.Name = "TextBoxTextBuilder"
        Me.TextBoxTextBuilder.ReadOnly = True
        Me.TextBoxTextBuilder.Size = New System.Drawing.Size(1031, 429)
        Me.TextBoxTextBuilder.TabIndex = 26
        Me.TextBoxTextBuilder.Visible = False
        '
        'LabelUpdating
        '
        Me.LabelUpdating.BackColor = System.Drawing.Color.LightGray
        Me.LabelUpdating.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelUpdating.ForeColor = System.Drawing.Color.White
        Me.LabelUpdating.Location = New System.Drawing.Point(236, 388)
        Me.LabelUpdating.Name = "LabelUpdating"
        Me.LabelUpdating.Size = New System.Drawing.Size(600, 29)
        Me.LabelUpdating.TabIndex = 2
        Me.LabelUpdating.Text = "Updating Table..."
        Me.LabelUpdating.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelUpdating.Visible = False
        '
        'HelpInfoButton
        '
        Me.HelpInfoButton.FlatAppearance.BorderSize = 0
        Me.HelpInfoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpInfoButton.Image = My.Resources.Resources._16x16QuestionMark
        Me.HelpInfoButton.Location = New System.Drawing.Point(1018, 162)
        Me.HelpInfoButton.Name = "HelpInfoButton"
        Me.HelpInfoButton.Size = New System.Drawing.Size(24, 23)
        Me.HelpInfoButton.TabIndex = 37
        Me.HelpInfoButton.TabStop = False
        Me.HelpInfoButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PictureBox1.Location = New System.Drawing.Point(14, 159)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1031, 29)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'ExportControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(1057, 672)
        Me.Controls.Add(Me.LabelUpdating)
        Me.Controls.Add(Me.HelpInfoButton)
        Me.Controls.Add(Me.ProgressLabel)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.GroupBoxExportLocation)
        Me.Controls.Add(Me.LabelMainInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonExport)
        Me.Controls.Add(Me.TextBoxTextBuilder)
        Me.Controls.Add(Me.DGV)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportControls"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DXF Export"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuFailedParts.ResumeLayout(False)
        Me.GroupBoxExportLocation.ResumeLayout(False)
        Me.GroupBoxExportLocation.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NumericUpDownThicknessDP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBoxDXFTextSize.ResumeLayout(False)
        Me.GroupBoxDXFTextSize.PerformLayout()
        CType(Me.NumericUpDownDXFFixedTextSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
