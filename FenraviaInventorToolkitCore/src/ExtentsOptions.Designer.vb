<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtentsOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.TextBoxLength1 = New System.Windows.Forms.TextBox()
        Me.TextBoxLength3 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LabelSheetMetalThickness = New System.Windows.Forms.Label()
        Me.CheckBoxFlatPatternExtents = New System.Windows.Forms.CheckBox()
        Me.LabelSheetMetalWidth = New System.Windows.Forms.Label()
        Me.TextBoxSheetWidth = New System.Windows.Forms.TextBox()
        Me.LabelSheetMetalLength = New System.Windows.Forms.Label()
        Me.TextBoxSheetLength = New System.Windows.Forms.TextBox()
        Me.TextBoxSheetThickness = New System.Windows.Forms.TextBox()
        Me.LabelDP = New System.Windows.Forms.Label()
        Me.NumericUpDownExtentsDecimalPlaces = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxExtentsforSheetMetal = New System.Windows.Forms.CheckBox()
        Me.LabelLength3 = New System.Windows.Forms.Label()
        Me.LabelLength2 = New System.Windows.Forms.Label()
        Me.LabelLength1 = New System.Windows.Forms.Label()
        Me.CheckBoxExtentsforNormal = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxExtentsAutoRun = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBoxLength2 = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDownExtentsDecimalPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxLength1
        '
        Me.TextBoxLength1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxLength1.Location = New System.Drawing.Point(278, 90)
        Me.TextBoxLength1.Name = "TextBoxLength1"
        Me.TextBoxLength1.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxLength1.TabIndex = 0
        '
        'TextBoxLength3
        '
        Me.TextBoxLength3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxLength3.Location = New System.Drawing.Point(278, 146)
        Me.TextBoxLength3.Name = "TextBoxLength3"
        Me.TextBoxLength3.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxLength3.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.LabelSheetMetalThickness)
        Me.GroupBox4.Controls.Add(Me.CheckBoxFlatPatternExtents)
        Me.GroupBox4.Controls.Add(Me.LabelSheetMetalWidth)
        Me.GroupBox4.Controls.Add(Me.TextBoxSheetWidth)
        Me.GroupBox4.Controls.Add(Me.LabelSheetMetalLength)
        Me.GroupBox4.Controls.Add(Me.TextBoxSheetLength)
        Me.GroupBox4.Controls.Add(Me.TextBoxSheetThickness)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(10, 205)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(444, 149)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "iProperties for Sheet Metal Flat Pattern"
        '
        'LabelSheetMetalThickness
        '
        Me.LabelSheetMetalThickness.AutoSize = True
        Me.LabelSheetMetalThickness.Location = New System.Drawing.Point(142, 112)
        Me.LabelSheetMetalThickness.Name = "LabelSheetMetalThickness"
        Me.LabelSheetMetalThickness.Size = New System.Drawing.Size(130, 14)
        Me.LabelSheetMetalThickness.TabIndex = 49
        Me.LabelSheetMetalThickness.Text = "Sheet Metal Thickness"
        '
        'CheckBoxFlatPatternExtents
        '
        Me.CheckBoxFlatPatternExtents.AutoSize = True
        Me.CheckBoxFlatPatternExtents.Location = New System.Drawing.Point(15, 22)
        Me.CheckBoxFlatPatternExtents.Name = "CheckBoxFlatPatternExtents"
        Me.CheckBoxFlatPatternExtents.Size = New System.Drawing.Size(66, 18)
        Me.CheckBoxFlatPatternExtents.TabIndex = 44
        Me.CheckBoxFlatPatternExtents.Text = "Include"
        Me.CheckBoxFlatPatternExtents.UseVisualStyleBackColor = True
        '
        'LabelSheetMetalWidth
        '
        Me.LabelSheetMetalWidth.AutoSize = True
        Me.LabelSheetMetalWidth.Location = New System.Drawing.Point(166, 85)
        Me.LabelSheetMetalWidth.Name = "LabelSheetMetalWidth"
        Me.LabelSheetMetalWidth.Size = New System.Drawing.Size(108, 14)
        Me.LabelSheetMetalWidth.TabIndex = 48
        Me.LabelSheetMetalWidth.Text = "Flat Pattern Width"
        '
        'TextBoxSheetWidth
        '
        Me.TextBoxSheetWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSheetWidth.Location = New System.Drawing.Point(278, 83)
        Me.TextBoxSheetWidth.Name = "TextBoxSheetWidth"
        Me.TextBoxSheetWidth.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxSheetWidth.TabIndex = 4
        '
        'LabelSheetMetalLength
        '
        Me.LabelSheetMetalLength.AutoSize = True
        Me.LabelSheetMetalLength.Location = New System.Drawing.Point(160, 59)
        Me.LabelSheetMetalLength.Name = "LabelSheetMetalLength"
        Me.LabelSheetMetalLength.Size = New System.Drawing.Size(114, 14)
        Me.LabelSheetMetalLength.TabIndex = 47
        Me.LabelSheetMetalLength.Text = "Flat Pattern Length"
        '
        'TextBoxSheetLength
        '
        Me.TextBoxSheetLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSheetLength.Location = New System.Drawing.Point(278, 55)
        Me.TextBoxSheetLength.Name = "TextBoxSheetLength"
        Me.TextBoxSheetLength.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxSheetLength.TabIndex = 3
        '
        'TextBoxSheetThickness
        '
        Me.TextBoxSheetThickness.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSheetThickness.Location = New System.Drawing.Point(278, 111)
        Me.TextBoxSheetThickness.Name = "TextBoxSheetThickness"
        Me.TextBoxSheetThickness.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxSheetThickness.TabIndex = 5
        '
        'LabelDP
        '
        Me.LabelDP.AutoSize = True
        Me.LabelDP.Location = New System.Drawing.Point(266, 27)
        Me.LabelDP.Name = "LabelDP"
        Me.LabelDP.Size = New System.Drawing.Size(85, 14)
        Me.LabelDP.TabIndex = 48
        Me.LabelDP.Text = "Decimal Places"
        '
        'NumericUpDownExtentsDecimalPlaces
        '
        Me.NumericUpDownExtentsDecimalPlaces.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownExtentsDecimalPlaces.Location = New System.Drawing.Point(357, 23)
        Me.NumericUpDownExtentsDecimalPlaces.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDownExtentsDecimalPlaces.Name = "NumericUpDownExtentsDecimalPlaces"
        Me.NumericUpDownExtentsDecimalPlaces.Size = New System.Drawing.Size(39, 22)
        Me.NumericUpDownExtentsDecimalPlaces.TabIndex = 43
        '
        'CheckBoxExtentsforSheetMetal
        '
        Me.CheckBoxExtentsforSheetMetal.AutoSize = True
        Me.CheckBoxExtentsforSheetMetal.Location = New System.Drawing.Point(115, 55)
        Me.CheckBoxExtentsforSheetMetal.Name = "CheckBoxExtentsforSheetMetal"
        Me.CheckBoxExtentsforSheetMetal.Size = New System.Drawing.Size(123, 18)
        Me.CheckBoxExtentsforSheetMetal.TabIndex = 47
        Me.CheckBoxExtentsforSheetMetal.Text = "Sheet Metal Parts"
        Me.CheckBoxExtentsforSheetMetal.UseVisualStyleBackColor = True
        '
        'LabelLength3
        '
        Me.LabelLength3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLength3.AutoSize = True
        Me.LabelLength3.Location = New System.Drawing.Point(150, 149)
        Me.LabelLength3.Name = "LabelLength3"
        Me.LabelLength3.Size = New System.Drawing.Size(126, 14)
        Me.LabelLength3.TabIndex = 46
        Me.LabelLength3.Text = "Third Longest Length"
        '
        'LabelLength2
        '
        Me.LabelLength2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLength2.AutoSize = True
        Me.LabelLength2.Location = New System.Drawing.Point(137, 122)
        Me.LabelLength2.Name = "LabelLength2"
        Me.LabelLength2.Size = New System.Drawing.Size(139, 14)
        Me.LabelLength2.TabIndex = 45
        Me.LabelLength2.Text = "Second Longest Length"
        '
        'LabelLength1
        '
        Me.LabelLength1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLength1.AutoSize = True
        Me.LabelLength1.Location = New System.Drawing.Point(181, 96)
        Me.LabelLength1.Name = "LabelLength1"
        Me.LabelLength1.Size = New System.Drawing.Size(94, 14)
        Me.LabelLength1.TabIndex = 44
        Me.LabelLength1.Text = "Longest Length"
        '
        'CheckBoxExtentsforNormal
        '
        Me.CheckBoxExtentsforNormal.AutoSize = True
        Me.CheckBoxExtentsforNormal.Location = New System.Drawing.Point(15, 55)
        Me.CheckBoxExtentsforNormal.Name = "CheckBoxExtentsforNormal"
        Me.CheckBoxExtentsforNormal.Size = New System.Drawing.Size(94, 18)
        Me.CheckBoxExtentsforNormal.TabIndex = 43
        Me.CheckBoxExtentsforNormal.Text = "Normal Parts"
        Me.CheckBoxExtentsforNormal.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CheckBoxExtentsAutoRun)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.LabelDP)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownExtentsDecimalPlaces)
        Me.GroupBox3.Controls.Add(Me.CheckBoxExtentsforSheetMetal)
        Me.GroupBox3.Controls.Add(Me.LabelLength3)
        Me.GroupBox3.Controls.Add(Me.LabelLength2)
        Me.GroupBox3.Controls.Add(Me.LabelLength1)
        Me.GroupBox3.Controls.Add(Me.CheckBoxExtentsforNormal)
        Me.GroupBox3.Controls.Add(Me.TextBoxLength1)
        Me.GroupBox3.Controls.Add(Me.TextBoxLength2)
        Me.GroupBox3.Controls.Add(Me.TextBoxLength3)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(444, 184)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "iProperties for Aligned Extents"
        '
        'CheckBoxExtentsAutoRun
        '
        Me.CheckBoxExtentsAutoRun.AutoSize = True
        Me.CheckBoxExtentsAutoRun.Location = New System.Drawing.Point(15, 25)
        Me.CheckBoxExtentsAutoRun.Name = "CheckBoxExtentsAutoRun"
        Me.CheckBoxExtentsAutoRun.Size = New System.Drawing.Size(97, 18)
        Me.CheckBoxExtentsAutoRun.TabIndex = 49
        Me.CheckBoxExtentsAutoRun.Text = "Run On Save"
        Me.CheckBoxExtentsAutoRun.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ButtonAlignedExtents
        Me.PictureBox1.Location = New System.Drawing.Point(406, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'TextBoxLength2
        '
        Me.TextBoxLength2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxLength2.Location = New System.Drawing.Point(278, 118)
        Me.TextBoxLength2.Name = "TextBoxLength2"
        Me.TextBoxLength2.Size = New System.Drawing.Size(160, 22)
        Me.TextBoxLength2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(465, 450)
        Me.Panel1.TabIndex = 12
        '
        'ExtentsOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ExtentsOptions"
        Me.Size = New System.Drawing.Size(465, 450)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDownExtentsDecimalPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxLength1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLength3 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSheetMetalThickness As System.Windows.Forms.Label
    Friend WithEvents CheckBoxFlatPatternExtents As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSheetMetalWidth As System.Windows.Forms.Label
    Friend WithEvents TextBoxSheetWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelSheetMetalLength As System.Windows.Forms.Label
    Friend WithEvents TextBoxSheetLength As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSheetThickness As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDP As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownExtentsDecimalPlaces As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxExtentsforSheetMetal As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLength3 As System.Windows.Forms.Label
    Friend WithEvents LabelLength2 As System.Windows.Forms.Label
    Friend WithEvents LabelLength1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxExtentsforNormal As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxLength2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CheckBoxExtentsAutoRun As CheckBox
End Class
