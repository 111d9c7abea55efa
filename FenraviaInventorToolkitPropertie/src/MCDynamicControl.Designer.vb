Partial Class MCDynamicControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Div1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LblExpression As System.Windows.Forms.Label
    Friend WithEvents PropertyDef As Fenravia.InventorToolkit.Properties.PropertyDef
    Friend WithEvents LookupComboBox1 As DevExpress.XtraEditors.LookUpEdit

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MCDynamicControl))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Div1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblExpression = New System.Windows.Forms.Label()
        Me.PropertyDef = New Fenravia.InventorToolkit.Properties.PropertyDef()
        Me.LookupComboBox1 = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PropertyDef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookupComboBox1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.CausesValidation = False
        Me.TextBox1.Location = New System.Drawing.Point(8, 32)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(256, 22)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.CausesValidation = False
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(8, 32)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(256, 22)
        Me.ComboBox1.Sorted = True
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.CausesValidation = False
        Me.DateTimePicker1.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        Me.DateTimePicker1.Location = New System.Drawing.Point(8, 32)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateTimePicker1.ShowCheckBox = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(256, 22)
        Me.DateTimePicker1.TabIndex = 3
        '
        'Div1
        '
        Me.Div1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Div1.BackColor = System.Drawing.Color.DimGray
        Me.Div1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Div1.CausesValidation = False
        Me.Div1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Div1.ForeColor = System.Drawing.SystemColors.Control
        Me.Div1.Location = New System.Drawing.Point(0, 64)
        Me.Div1.Name = "Div1"
        Me.Div1.Size = New System.Drawing.Size(304, 3)
        Me.Div1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.CausesValidation = False
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label2
        '
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Label2.Location = New System.Drawing.Point(6, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Visible = False
        '
        'LblExpression
        '
        Me.LblExpression.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblExpression.BackColor = System.Drawing.SystemColors.Control
        Me.LblExpression.CausesValidation = False
        Me.LblExpression.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExpression.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblExpression.Location = New System.Drawing.Point(243, 8)
        Me.LblExpression.Name = "LblExpression"
        Me.LblExpression.Size = New System.Drawing.Size(21, 16)
        Me.LblExpression.TabIndex = 7
        Me.LblExpression.Text = "fx"
        '
        'PropertyDef
        '
        Me.PropertyDef.DataSetName = "PropertyDef"
        Me.PropertyDef.Locale = New System.Globalization.CultureInfo("en-US")
        Me.PropertyDef.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'LookupComboBox1
        '
        Me.LookupComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LookupComboBox1.EditValue = ""
        Me.LookupComboBox1.Location = New System.Drawing.Point(8, 33)
        Me.LookupComboBox1.Name = "LookupComboBox1"
        Me.LookupComboBox1.Properties.AllowFocused = False
        Me.LookupComboBox1.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.LookupComboBox1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LookupComboBox1.Properties.Appearance.Options.UseFont = True
        Me.LookupComboBox1.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.LookupComboBox1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Down)})
        Me.LookupComboBox1.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.LookupComboBox1.Properties.DataSource = Me.PropertyDef
        Me.LookupComboBox1.Properties.DropDownRows = 8
        Me.LookupComboBox1.Properties.HighlightedItemStyle = DevExpress.XtraEditors.HighlightStyle.Skinned
        Me.LookupComboBox1.Properties.HotTrackItems = False
        Me.LookupComboBox1.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.LookupComboBox1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.LookupComboBox1.Properties.NullText = ""
        Me.LookupComboBox1.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoComplete
        Me.LookupComboBox1.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.LookupComboBox1.Properties.ShowFooter = False
        Me.LookupComboBox1.Properties.ShowLines = False
        Me.LookupComboBox1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.LookupComboBox1.Size = New System.Drawing.Size(256, 22)
        Me.LookupComboBox1.TabIndex = 8
        '
        'MCDynamicControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LookupComboBox1)
        Me.Controls.Add(Me.LblExpression)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Div1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MCDynamicControl"
        Me.Size = New System.Drawing.Size(296, 80)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PropertyDef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookupComboBox1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
