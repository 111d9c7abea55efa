<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewRepsManageForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewRepsManageForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ComboProperty1 = New System.Windows.Forms.ComboBox()
        Me.ButtonGetProps = New System.Windows.Forms.Button()
        Me.ComboContBegins1 = New System.Windows.Forms.ComboBox()
        Me.TextValueEntry1 = New System.Windows.Forms.TextBox()
        Me.ButtonAnd = New System.Windows.Forms.Button()
        Me.ButtonOr = New System.Windows.Forms.Button()
        Me.ButtonDoneLine1 = New System.Windows.Forms.Button()
        Me.ComboProperty2 = New System.Windows.Forms.ComboBox()
        Me.ComboContBegins2 = New System.Windows.Forms.ComboBox()
        Me.TextValueEntry2 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.CheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ItemNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AttrText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckBoxPropsWithValuesOnly = New System.Windows.Forms.CheckBox()
        Me.ButtonStartAgain = New System.Windows.Forms.Button()
        Me.ButtonDoneLine2 = New System.Windows.Forms.Button()
        Me.CheckboxSelectAll = New System.Windows.Forms.CheckBox()
        Me.ButtonDeleteSelected = New System.Windows.Forms.Button()
        Me.ButtonGenSelected = New System.Windows.Forms.Button()
        Me.ButtonGenAll = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.CheckBoxIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.ButtonMainAddSingle = New System.Windows.Forms.Button()
        Me.ButtonMainAddMultiple = New System.Windows.Forms.Button()
        Me.ButtonMainAddBOM = New System.Windows.Forms.Button()
        Me.LabelAdvice = New System.Windows.Forms.Label()
        Me.CheckBoxAllLevels = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPartsAndAssemblies = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonMoreOptions = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ButtonViewCurrent = New System.Windows.Forms.Button()
        Me.HelpInfoButton = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboProperty1
        '
        Me.ComboProperty1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProperty1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboProperty1.FormattingEnabled = True
        Me.ComboProperty1.Location = New System.Drawing.Point(12, 106)
        Me.ComboProperty1.Name = "ComboProperty1"
        Me.ComboProperty1.Size = New System.Drawing.Size(150, 22)
        Me.ComboProperty1.TabIndex = 3
        '
        'ButtonGetProps
        '
        Me.ButtonGetProps.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonGetProps.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonGetProps.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonGetProps.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonGetProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGetProps.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGetProps.Image = CType(resources.GetObject("ButtonGetProps.Image"), System.Drawing.Image)
        Me.ButtonGetProps.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonGetProps.Location = New System.Drawing.Point(11, 164)
        Me.ButtonGetProps.Name = "ButtonGetProps"
        Me.ButtonGetProps.Size = New System.Drawing.Size(306, 27)
        Me.ButtonGetProps.TabIndex = 14
        Me.ButtonGetProps.Text = "Get Custom iProperties from Part"
        Me.ButtonGetProps.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonGetProps.UseVisualStyleBackColor = False
        '
        'ComboContBegins1
        '
        Me.ComboContBegins1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContBegins1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboContBegins1.FormattingEnabled = True
        Me.ComboContBegins1.Items.AddRange(New Object() {"Equals", "Contains", "Begins With", "Ends With", "Does Not Contain", "Exists", "Does Not Exist"})
        Me.ComboContBegins1.Location = New System.Drawing.Point(167, 106)
        Me.ComboContBegins1.Name = "ComboContBegins1"
        Me.ComboContBegins1.Size = New System.Drawing.Size(150, 22)
        Me.ComboContBegins1.TabIndex = 4
        '
        'TextValueEntry1
        '
        Me.TextValueEntry1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextValueEntry1.Location = New System.Drawing.Point(325, 107)
        Me.TextValueEntry1.Name = "TextValueEntry1"
        Me.TextValueEntry1.Size = New System.Drawing.Size(150, 22)
        Me.TextValueEntry1.TabIndex = 5
        Me.TextValueEntry1.Text = "Type Value Here"
        '
        'ButtonAnd
        '
        Me.ButtonAnd.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAnd.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAnd.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonAnd.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonAnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAnd.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAnd.Location = New System.Drawing.Point(482, 105)
        Me.ButtonAnd.Name = "ButtonAnd"
        Me.ButtonAnd.Size = New System.Drawing.Size(72, 27)
        Me.ButtonAnd.TabIndex = 6
        Me.ButtonAnd.Text = "and"
        Me.ButtonAnd.UseVisualStyleBackColor = False
        '
        'ButtonOr
        '
        Me.ButtonOr.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOr.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonOr.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonOr.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonOr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOr.Location = New System.Drawing.Point(560, 105)
        Me.ButtonOr.Name = "ButtonOr"
        Me.ButtonOr.Size = New System.Drawing.Size(72, 27)
        Me.ButtonOr.TabIndex = 7
        Me.ButtonOr.Text = "Or"
        Me.ButtonOr.UseVisualStyleBackColor = False
        '
        'ButtonDoneLine1
        '
        Me.ButtonDoneLine1.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDoneLine1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDoneLine1.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonDoneLine1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonDoneLine1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDoneLine1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDoneLine1.Location = New System.Drawing.Point(638, 105)
        Me.ButtonDoneLine1.Name = "ButtonDoneLine1"
        Me.ButtonDoneLine1.Size = New System.Drawing.Size(149, 57)
        Me.ButtonDoneLine1.TabIndex = 13
        Me.ButtonDoneLine1.Text = "Add"
        Me.ButtonDoneLine1.UseVisualStyleBackColor = False
        '
        'ComboProperty2
        '
        Me.ComboProperty2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProperty2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboProperty2.FormattingEnabled = True
        Me.ComboProperty2.Location = New System.Drawing.Point(12, 135)
        Me.ComboProperty2.Name = "ComboProperty2"
        Me.ComboProperty2.Size = New System.Drawing.Size(150, 22)
        Me.ComboProperty2.TabIndex = 9
        '
        'ComboContBegins2
        '
        Me.ComboContBegins2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContBegins2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboContBegins2.FormattingEnabled = True
        Me.ComboContBegins2.Location = New System.Drawing.Point(167, 135)
        Me.ComboContBegins2.Name = "ComboContBegins2"
        Me.ComboContBegins2.Size = New System.Drawing.Size(150, 22)
        Me.ComboContBegins2.TabIndex = 10
        '
        'TextValueEntry2
        '
        Me.TextValueEntry2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextValueEntry2.Location = New System.Drawing.Point(325, 135)
        Me.TextValueEntry2.Name = "TextValueEntry2"
        Me.TextValueEntry2.Size = New System.Drawing.Size(150, 22)
        Me.TextValueEntry2.TabIndex = 11
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckBoxColumn, Me.ItemNumber, Me.Description, Me.AttrText})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Location = New System.Drawing.Point(11, 250)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Teal
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(776, 323)
        Me.DataGridView1.TabIndex = 23
        '
        'CheckBoxColumn
        '
        Me.CheckBoxColumn.FalseValue = "False"
        Me.CheckBoxColumn.HeaderText = "CheckBoxColumn"
        Me.CheckBoxColumn.Name = "CheckBoxColumn"
        Me.CheckBoxColumn.TrueValue = "True"
        Me.CheckBoxColumn.Width = 20
        '
        'ItemNumber
        '
        Me.ItemNumber.HeaderText = "ItemNumber"
        Me.ItemNumber.Name = "ItemNumber"
        Me.ItemNumber.ReadOnly = True
        '
        'Description
        '
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        '
        'AttrText
        '
        Me.AttrText.HeaderText = "AttrText"
        Me.AttrText.Name = "AttrText"
        Me.AttrText.ReadOnly = True
        '
        'CheckBoxPropsWithValuesOnly
        '
        Me.CheckBoxPropsWithValuesOnly.AutoSize = True
        Me.CheckBoxPropsWithValuesOnly.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPropsWithValuesOnly.Location = New System.Drawing.Point(14, 199)
        Me.CheckBoxPropsWithValuesOnly.Name = "CheckBoxPropsWithValuesOnly"
        Me.CheckBoxPropsWithValuesOnly.Size = New System.Drawing.Size(200, 18)
        Me.CheckBoxPropsWithValuesOnly.TabIndex = 15
        Me.CheckBoxPropsWithValuesOnly.Text = "Only List Properties With Values"
        Me.CheckBoxPropsWithValuesOnly.UseVisualStyleBackColor = True
        '
        'ButtonStartAgain
        '
        Me.ButtonStartAgain.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonStartAgain.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonStartAgain.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonStartAgain.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonStartAgain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonStartAgain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonStartAgain.Location = New System.Drawing.Point(482, 135)
        Me.ButtonStartAgain.Name = "ButtonStartAgain"
        Me.ButtonStartAgain.Size = New System.Drawing.Size(150, 27)
        Me.ButtonStartAgain.TabIndex = 12
        Me.ButtonStartAgain.Text = "Start Again"
        Me.ButtonStartAgain.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonStartAgain.UseVisualStyleBackColor = False
        '
        'ButtonDoneLine2
        '
        Me.ButtonDoneLine2.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDoneLine2.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDoneLine2.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonDoneLine2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonDoneLine2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDoneLine2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDoneLine2.Location = New System.Drawing.Point(638, 105)
        Me.ButtonDoneLine2.Name = "ButtonDoneLine2"
        Me.ButtonDoneLine2.Size = New System.Drawing.Size(149, 57)
        Me.ButtonDoneLine2.TabIndex = 8
        Me.ButtonDoneLine2.Text = "Add"
        Me.ButtonDoneLine2.UseVisualStyleBackColor = False
        '
        'CheckboxSelectAll
        '
        Me.CheckboxSelectAll.AutoSize = True
        Me.CheckboxSelectAll.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckboxSelectAll.Location = New System.Drawing.Point(14, 226)
        Me.CheckboxSelectAll.Name = "CheckboxSelectAll"
        Me.CheckboxSelectAll.Size = New System.Drawing.Size(76, 18)
        Me.CheckboxSelectAll.TabIndex = 22
        Me.CheckboxSelectAll.Text = "Select All"
        Me.CheckboxSelectAll.UseVisualStyleBackColor = True
        '
        'ButtonDeleteSelected
        '
        Me.ButtonDeleteSelected.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDeleteSelected.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDeleteSelected.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonDeleteSelected.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonDeleteSelected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDeleteSelected.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDeleteSelected.Image = CType(resources.GetObject("ButtonDeleteSelected.Image"), System.Drawing.Image)
        Me.ButtonDeleteSelected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDeleteSelected.Location = New System.Drawing.Point(793, 250)
        Me.ButtonDeleteSelected.Name = "ButtonDeleteSelected"
        Me.ButtonDeleteSelected.Size = New System.Drawing.Size(190, 42)
        Me.ButtonDeleteSelected.TabIndex = 16
        Me.ButtonDeleteSelected.Text = "Delete Ticked"
        Me.ButtonDeleteSelected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonDeleteSelected.UseVisualStyleBackColor = False
        '
        'ButtonGenSelected
        '
        Me.ButtonGenSelected.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonGenSelected.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonGenSelected.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonGenSelected.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonGenSelected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGenSelected.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGenSelected.Image = CType(resources.GetObject("ButtonGenSelected.Image"), System.Drawing.Image)
        Me.ButtonGenSelected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonGenSelected.Location = New System.Drawing.Point(0, 23)
        Me.ButtonGenSelected.Name = "ButtonGenSelected"
        Me.ButtonGenSelected.Size = New System.Drawing.Size(190, 42)
        Me.ButtonGenSelected.TabIndex = 0
        Me.ButtonGenSelected.Text = "Ticked Only"
        Me.ButtonGenSelected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonGenSelected.UseVisualStyleBackColor = False
        '
        'ButtonGenAll
        '
        Me.ButtonGenAll.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonGenAll.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonGenAll.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonGenAll.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonGenAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGenAll.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGenAll.Image = CType(resources.GetObject("ButtonGenAll.Image"), System.Drawing.Image)
        Me.ButtonGenAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonGenAll.Location = New System.Drawing.Point(0, 71)
        Me.ButtonGenAll.Name = "ButtonGenAll"
        Me.ButtonGenAll.Size = New System.Drawing.Size(190, 42)
        Me.ButtonGenAll.TabIndex = 1
        Me.ButtonGenAll.Text = "All"
        Me.ButtonGenAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonGenAll.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonCancel.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(793, 528)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(190, 45)
        Me.ButtonCancel.TabIndex = 18
        Me.ButtonCancel.Text = "Close"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'CheckBoxIgnoreCase
        '
        Me.CheckBoxIgnoreCase.AutoSize = True
        Me.CheckBoxIgnoreCase.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxIgnoreCase.Location = New System.Drawing.Point(6, 69)
        Me.CheckBoxIgnoreCase.Name = "CheckBoxIgnoreCase"
        Me.CheckBoxIgnoreCase.Size = New System.Drawing.Size(91, 18)
        Me.CheckBoxIgnoreCase.TabIndex = 2
        Me.CheckBoxIgnoreCase.Text = "Ignore Case"
        Me.CheckBoxIgnoreCase.UseVisualStyleBackColor = True
        '
        'ButtonMainAddSingle
        '
        Me.ButtonMainAddSingle.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMainAddSingle.FlatAppearance.BorderColor = System.Drawing.Color.Teal
        Me.ButtonMainAddSingle.FlatAppearance.BorderSize = 2
        Me.ButtonMainAddSingle.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonMainAddSingle.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonMainAddSingle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMainAddSingle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMainAddSingle.Location = New System.Drawing.Point(13, 12)
        Me.ButtonMainAddSingle.Name = "ButtonMainAddSingle"
        Me.ButtonMainAddSingle.Size = New System.Drawing.Size(322, 60)
        Me.ButtonMainAddSingle.TabIndex = 0
        Me.ButtonMainAddSingle.Text = "Add Single Representation"
        Me.ButtonMainAddSingle.UseVisualStyleBackColor = False
        '
        'ButtonMainAddMultiple
        '
        Me.ButtonMainAddMultiple.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMainAddMultiple.FlatAppearance.BorderColor = System.Drawing.Color.Teal
        Me.ButtonMainAddMultiple.FlatAppearance.BorderSize = 2
        Me.ButtonMainAddMultiple.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonMainAddMultiple.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonMainAddMultiple.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMainAddMultiple.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMainAddMultiple.Location = New System.Drawing.Point(340, 12)
        Me.ButtonMainAddMultiple.Name = "ButtonMainAddMultiple"
        Me.ButtonMainAddMultiple.Size = New System.Drawing.Size(318, 60)
        Me.ButtonMainAddMultiple.TabIndex = 1
        Me.ButtonMainAddMultiple.Text = "Add Multiple Representations"
        Me.ButtonMainAddMultiple.UseVisualStyleBackColor = False
        '
        'ButtonMainAddBOM
        '
        Me.ButtonMainAddBOM.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMainAddBOM.FlatAppearance.BorderColor = System.Drawing.Color.Teal
        Me.ButtonMainAddBOM.FlatAppearance.BorderSize = 2
        Me.ButtonMainAddBOM.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonMainAddBOM.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonMainAddBOM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMainAddBOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMainAddBOM.Location = New System.Drawing.Point(663, 12)
        Me.ButtonMainAddBOM.Name = "ButtonMainAddBOM"
        Me.ButtonMainAddBOM.Size = New System.Drawing.Size(322, 60)
        Me.ButtonMainAddBOM.TabIndex = 2
        Me.ButtonMainAddBOM.Text = "Add Multiple Representations (BOM)"
        Me.ButtonMainAddBOM.UseVisualStyleBackColor = False
        '
        'LabelAdvice
        '
        Me.LabelAdvice.AutoSize = True
        Me.LabelAdvice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAdvice.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.LabelAdvice.Location = New System.Drawing.Point(11, 78)
        Me.LabelAdvice.Name = "LabelAdvice"
        Me.LabelAdvice.Size = New System.Drawing.Size(381, 14)
        Me.LabelAdvice.TabIndex = 19
        Me.LabelAdvice.Text = "Create new view representation for each value of selected property"
        '
        'CheckBoxAllLevels
        '
        Me.CheckBoxAllLevels.AutoSize = True
        Me.CheckBoxAllLevels.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxAllLevels.Location = New System.Drawing.Point(6, 21)
        Me.CheckBoxAllLevels.Name = "CheckBoxAllLevels"
        Me.CheckBoxAllLevels.Size = New System.Drawing.Size(75, 18)
        Me.CheckBoxAllLevels.TabIndex = 0
        Me.CheckBoxAllLevels.Text = "All Levels"
        Me.CheckBoxAllLevels.UseVisualStyleBackColor = True
        '
        'CheckBoxPartsAndAssemblies
        '
        Me.CheckBoxPartsAndAssemblies.AutoSize = True
        Me.CheckBoxPartsAndAssemblies.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPartsAndAssemblies.Location = New System.Drawing.Point(6, 45)
        Me.CheckBoxPartsAndAssemblies.Name = "CheckBoxPartsAndAssemblies"
        Me.CheckBoxPartsAndAssemblies.Size = New System.Drawing.Size(139, 18)
        Me.CheckBoxPartsAndAssemblies.TabIndex = 1
        Me.CheckBoxPartsAndAssemblies.Text = "Parts and Assemblies"
        Me.CheckBoxPartsAndAssemblies.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonMoreOptions)
        Me.GroupBox1.Controls.Add(Me.CheckBoxPartsAndAssemblies)
        Me.GroupBox1.Controls.Add(Me.CheckBoxIgnoreCase)
        Me.GroupBox1.Controls.Add(Me.CheckBoxAllLevels)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(790, 97)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(198, 131)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings"
        '
        'ButtonMoreOptions
        '
        Me.ButtonMoreOptions.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMoreOptions.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonMoreOptions.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonMoreOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMoreOptions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMoreOptions.Location = New System.Drawing.Point(3, 97)
        Me.ButtonMoreOptions.Name = "ButtonMoreOptions"
        Me.ButtonMoreOptions.Size = New System.Drawing.Size(190, 27)
        Me.ButtonMoreOptions.TabIndex = 3
        Me.ButtonMoreOptions.Text = "More Options..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ButtonMoreOptions.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonGenSelected)
        Me.GroupBox2.Controls.Add(Me.ButtonGenAll)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(793, 376)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 123)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Generate/Update"
        '
        'ButtonViewCurrent
        '
        Me.ButtonViewCurrent.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonViewCurrent.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonViewCurrent.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonViewCurrent.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonViewCurrent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonViewCurrent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonViewCurrent.Image = CType(resources.GetObject("ButtonViewCurrent.Image"), System.Drawing.Image)
        Me.ButtonViewCurrent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonViewCurrent.Location = New System.Drawing.Point(793, 316)
        Me.ButtonViewCurrent.Name = "ButtonViewCurrent"
        Me.ButtonViewCurrent.Size = New System.Drawing.Size(190, 42)
        Me.ButtonViewCurrent.TabIndex = 17
        Me.ButtonViewCurrent.Text = "View Selected"
        Me.ButtonViewCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonViewCurrent.UseVisualStyleBackColor = False
        '
        'HelpInfoButton
        '
        Me.HelpInfoButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpInfoButton.FlatAppearance.BorderSize = 0
        Me.HelpInfoButton.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.HelpInfoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpInfoButton.Image = Global.Fenravia.InventorToolkit.ManageViewReps.My.Resources.Resources._16x16QuestionMark
        Me.HelpInfoButton.Location = New System.Drawing.Point(956, 575)
        Me.HelpInfoButton.Name = "HelpInfoButton"
        Me.HelpInfoButton.Size = New System.Drawing.Size(27, 23)
        Me.HelpInfoButton.TabIndex = 37
        Me.HelpInfoButton.UseVisualStyleBackColor = True
        '
        'ViewRepsManageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(992, 600)
        Me.Controls.Add(Me.HelpInfoButton)
        Me.Controls.Add(Me.ButtonViewCurrent)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CheckBoxPropsWithValuesOnly)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelAdvice)
        Me.Controls.Add(Me.ButtonMainAddMultiple)
        Me.Controls.Add(Me.ButtonMainAddBOM)
        Me.Controls.Add(Me.ButtonMainAddSingle)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDeleteSelected)
        Me.Controls.Add(Me.CheckboxSelectAll)
        Me.Controls.Add(Me.ButtonDoneLine2)
        Me.Controls.Add(Me.ButtonStartAgain)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TextValueEntry2)
        Me.Controls.Add(Me.ComboContBegins2)
        Me.Controls.Add(Me.ComboProperty2)
        Me.Controls.Add(Me.ButtonDoneLine1)
        Me.Controls.Add(Me.ButtonOr)
        Me.Controls.Add(Me.ButtonAnd)
        Me.Controls.Add(Me.TextValueEntry1)
        Me.Controls.Add(Me.ComboContBegins1)
        Me.Controls.Add(Me.ButtonGetProps)
        Me.Controls.Add(Me.ComboProperty1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ViewRepsManageForm"
        Me.Text = "Manage View Representations"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboProperty1 As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonGetProps As System.Windows.Forms.Button
    Friend WithEvents ComboContBegins1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextValueEntry1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnd As System.Windows.Forms.Button
    Friend WithEvents ButtonOr As System.Windows.Forms.Button
    Friend WithEvents ButtonDoneLine1 As System.Windows.Forms.Button
    Friend WithEvents ComboProperty2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboContBegins2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextValueEntry2 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPropsWithValuesOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonStartAgain As System.Windows.Forms.Button
    Friend WithEvents ButtonDoneLine2 As System.Windows.Forms.Button
    Friend WithEvents CheckboxSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonDeleteSelected As System.Windows.Forms.Button
    Friend WithEvents ButtonGenSelected As System.Windows.Forms.Button
    Friend WithEvents ButtonGenAll As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxIgnoreCase As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonMainAddSingle As System.Windows.Forms.Button
    Friend WithEvents ButtonMainAddMultiple As System.Windows.Forms.Button
    Friend WithEvents LabelAdvice As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAllLevels As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPartsAndAssemblies As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonMoreOptions As System.Windows.Forms.Button
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents ButtonMainAddBOM As System.Windows.Forms.Button
    Friend WithEvents ButtonViewCurrent As System.Windows.Forms.Button
    Friend WithEvents CheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ItemNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AttrText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HelpInfoButton As System.Windows.Forms.Button
End Class
