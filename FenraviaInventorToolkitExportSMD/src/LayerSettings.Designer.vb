<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayerSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayerSettings))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelOuterProfileColor = New System.Windows.Forms.Label()
        Me.LabelInnerProfileColor = New System.Windows.Forms.Label()
        Me.LabelBendUpColor = New System.Windows.Forms.Label()
        Me.LabelBendDownColor = New System.Windows.Forms.Label()
        Me.LabelOuterProfileName = New System.Windows.Forms.TextBox()
        Me.LabelBendDownName = New System.Windows.Forms.TextBox()
        Me.LabelBendUpName = New System.Windows.Forms.TextBox()
        Me.LabelInnerProfileName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelInnerProfileLineType = New System.Windows.Forms.Label()
        Me.LabelBendUpLineType = New System.Windows.Forms.Label()
        Me.LabelBendDownLineType = New System.Windows.Forms.Label()
        Me.LabelOuterProfileLineType = New System.Windows.Forms.Label()
        Me.LabelInnerProfileOn = New System.Windows.Forms.Label()
        Me.LabelBendUpOn = New System.Windows.Forms.Label()
        Me.LabelBendDownOn = New System.Windows.Forms.Label()
        Me.LabelOuterProfileOn = New System.Windows.Forms.Label()
        Me.ButtonCancelLayerSettings = New System.Windows.Forms.Button()
        Me.ButtonSaveLayerSettings = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Outer Profile"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 14)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Inner Profiles"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(25, 154)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Bend Up"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(25, 206)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Bend Down"
        '
        'LabelOuterProfileColor
        '
        Me.LabelOuterProfileColor.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LabelOuterProfileColor.Location = New System.Drawing.Point(344, 49)
        Me.LabelOuterProfileColor.Name = "LabelOuterProfileColor"
        Me.LabelOuterProfileColor.Size = New System.Drawing.Size(79, 30)
        Me.LabelOuterProfileColor.TabIndex = 4
        '
        'LabelInnerProfileColor
        '
        Me.LabelInnerProfileColor.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LabelInnerProfileColor.Location = New System.Drawing.Point(344, 97)
        Me.LabelInnerProfileColor.Name = "LabelInnerProfileColor"
        Me.LabelInnerProfileColor.Size = New System.Drawing.Size(79, 30)
        Me.LabelInnerProfileColor.TabIndex = 5
        '
        'LabelBendUpColor
        '
        Me.LabelBendUpColor.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LabelBendUpColor.Location = New System.Drawing.Point(344, 147)
        Me.LabelBendUpColor.Name = "LabelBendUpColor"
        Me.LabelBendUpColor.Size = New System.Drawing.Size(79, 30)
        Me.LabelBendUpColor.TabIndex = 6
        '
        'LabelBendDownColor
        '
        Me.LabelBendDownColor.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LabelBendDownColor.Location = New System.Drawing.Point(344, 198)
        Me.LabelBendDownColor.Name = "LabelBendDownColor"
        Me.LabelBendDownColor.Size = New System.Drawing.Size(79, 30)
        Me.LabelBendDownColor.TabIndex = 7
        '
        'LabelOuterProfileName
        '
        Me.LabelOuterProfileName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOuterProfileName.Location = New System.Drawing.Point(229, 52)
        Me.LabelOuterProfileName.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelOuterProfileName.Name = "LabelOuterProfileName"
        Me.LabelOuterProfileName.Size = New System.Drawing.Size(93, 22)
        Me.LabelOuterProfileName.TabIndex = 27
        Me.LabelOuterProfileName.Text = "OUTER"
        Me.LabelOuterProfileName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelBendDownName
        '
        Me.LabelBendDownName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBendDownName.Location = New System.Drawing.Point(229, 204)
        Me.LabelBendDownName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.LabelBendDownName.Name = "LabelBendDownName"
        Me.LabelBendDownName.Size = New System.Drawing.Size(93, 22)
        Me.LabelBendDownName.TabIndex = 28
        Me.LabelBendDownName.Text = "BENDDOWN"
        Me.LabelBendDownName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelBendUpName
        '
        Me.LabelBendUpName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBendUpName.Location = New System.Drawing.Point(229, 152)
        Me.LabelBendUpName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.LabelBendUpName.Name = "LabelBendUpName"
        Me.LabelBendUpName.Size = New System.Drawing.Size(93, 22)
        Me.LabelBendUpName.TabIndex = 29
        Me.LabelBendUpName.Text = "BENDUP"
        Me.LabelBendUpName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelInnerProfileName
        '
        Me.LabelInnerProfileName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInnerProfileName.Location = New System.Drawing.Point(229, 102)
        Me.LabelInnerProfileName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.LabelInnerProfileName.Name = "LabelInnerProfileName"
        Me.LabelInnerProfileName.Size = New System.Drawing.Size(93, 22)
        Me.LabelInnerProfileName.TabIndex = 30
        Me.LabelInnerProfileName.Text = "INNER"
        Me.LabelInnerProfileName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(358, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 14)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Colour"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(153, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 14)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Visibility"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(253, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 14)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Name"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(453, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 14)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Line Type"
        '
        'LabelInnerProfileLineType
        '
        Me.LabelInnerProfileLineType.BackColor = System.Drawing.Color.Transparent
        Me.LabelInnerProfileLineType.Image = CType(resources.GetObject("LabelInnerProfileLineType.Image"), System.Drawing.Image)
        Me.LabelInnerProfileLineType.Location = New System.Drawing.Point(438, 97)
        Me.LabelInnerProfileLineType.Name = "LabelInnerProfileLineType"
        Me.LabelInnerProfileLineType.Size = New System.Drawing.Size(94, 30)
        Me.LabelInnerProfileLineType.TabIndex = 38
        '
        'LabelBendUpLineType
        '
        Me.LabelBendUpLineType.BackColor = System.Drawing.Color.Transparent
        Me.LabelBendUpLineType.Image = CType(resources.GetObject("LabelBendUpLineType.Image"), System.Drawing.Image)
        Me.LabelBendUpLineType.Location = New System.Drawing.Point(438, 147)
        Me.LabelBendUpLineType.Name = "LabelBendUpLineType"
        Me.LabelBendUpLineType.Size = New System.Drawing.Size(94, 30)
        Me.LabelBendUpLineType.TabIndex = 37
        '
        'LabelBendDownLineType
        '
        Me.LabelBendDownLineType.BackColor = System.Drawing.Color.Transparent
        Me.LabelBendDownLineType.Image = CType(resources.GetObject("LabelBendDownLineType.Image"), System.Drawing.Image)
        Me.LabelBendDownLineType.Location = New System.Drawing.Point(438, 198)
        Me.LabelBendDownLineType.Name = "LabelBendDownLineType"
        Me.LabelBendDownLineType.Size = New System.Drawing.Size(94, 30)
        Me.LabelBendDownLineType.TabIndex = 36
        '
        'LabelOuterProfileLineType
        '
        Me.LabelOuterProfileLineType.BackColor = System.Drawing.Color.Transparent
        Me.LabelOuterProfileLineType.Image = CType(resources.GetObject("LabelOuterProfileLineType.Image"), System.Drawing.Image)
        Me.LabelOuterProfileLineType.Location = New System.Drawing.Point(438, 48)
        Me.LabelOuterProfileLineType.Name = "LabelOuterProfileLineType"
        Me.LabelOuterProfileLineType.Size = New System.Drawing.Size(94, 30)
        Me.LabelOuterProfileLineType.TabIndex = 35
        '
        'LabelInnerProfileOn
        '
        Me.LabelInnerProfileOn.BackColor = System.Drawing.Color.Transparent
        Me.LabelInnerProfileOn.Image = Global.Fenravia.InventorToolkit.ExportSMDXF.My.Resources.Resources.LightbulbOff
        Me.LabelInnerProfileOn.Location = New System.Drawing.Point(132, 97)
        Me.LabelInnerProfileOn.Name = "LabelInnerProfileOn"
        Me.LabelInnerProfileOn.Size = New System.Drawing.Size(94, 30)
        Me.LabelInnerProfileOn.TabIndex = 26
        '
        'LabelBendUpOn
        '
        Me.LabelBendUpOn.BackColor = System.Drawing.Color.Transparent
        Me.LabelBendUpOn.Image = Global.Fenravia.InventorToolkit.ExportSMDXF.My.Resources.Resources.LightbulbOff
        Me.LabelBendUpOn.Location = New System.Drawing.Point(132, 147)
        Me.LabelBendUpOn.Name = "LabelBendUpOn"
        Me.LabelBendUpOn.Size = New System.Drawing.Size(94, 30)
        Me.LabelBendUpOn.TabIndex = 25
        '
        'LabelBendDownOn
        '
        Me.LabelBendDownOn.BackColor = System.Drawing.Color.Transparent
        Me.LabelBendDownOn.Image = Global.Fenravia.InventorToolkit.ExportSMDXF.My.Resources.Resources.LightbulbOff
        Me.LabelBendDownOn.Location = New System.Drawing.Point(132, 198)
        Me.LabelBendDownOn.Name = "LabelBendDownOn"
        Me.LabelBendDownOn.Size = New System.Drawing.Size(94, 30)
        Me.LabelBendDownOn.TabIndex = 24
        '
        'LabelOuterProfileOn
        '
        Me.LabelOuterProfileOn.BackColor = System.Drawing.Color.Transparent
        Me.LabelOuterProfileOn.Image = Global.Fenravia.InventorToolkit.ExportSMDXF.My.Resources.Resources.LightbulbOff
        Me.LabelOuterProfileOn.Location = New System.Drawing.Point(132, 48)
        Me.LabelOuterProfileOn.Name = "LabelOuterProfileOn"
        Me.LabelOuterProfileOn.Size = New System.Drawing.Size(94, 30)
        Me.LabelOuterProfileOn.TabIndex = 23
        '
        'ButtonCancelLayerSettings
        '
        Me.ButtonCancelLayerSettings.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancelLayerSettings.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonCancelLayerSettings.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonCancelLayerSettings.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonCancelLayerSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancelLayerSettings.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancelLayerSettings.Image = CType(resources.GetObject("ButtonCancelLayerSettings.Image"), System.Drawing.Image)
        Me.ButtonCancelLayerSettings.Location = New System.Drawing.Point(580, 310)
        Me.ButtonCancelLayerSettings.Name = "ButtonCancelLayerSettings"
        Me.ButtonCancelLayerSettings.Size = New System.Drawing.Size(47, 54)
        Me.ButtonCancelLayerSettings.TabIndex = 21
        Me.ButtonCancelLayerSettings.UseVisualStyleBackColor = True
        '
        'ButtonSaveLayerSettings
        '
        Me.ButtonSaveLayerSettings.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonSaveLayerSettings.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButtonSaveLayerSettings.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonSaveLayerSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveLayerSettings.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSaveLayerSettings.Image = CType(resources.GetObject("ButtonSaveLayerSettings.Image"), System.Drawing.Image)
        Me.ButtonSaveLayerSettings.Location = New System.Drawing.Point(524, 310)
        Me.ButtonSaveLayerSettings.Name = "ButtonSaveLayerSettings"
        Me.ButtonSaveLayerSettings.Size = New System.Drawing.Size(50, 54)
        Me.ButtonSaveLayerSettings.TabIndex = 20
        Me.ButtonSaveLayerSettings.UseVisualStyleBackColor = True
        '
        'LayerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(639, 376)
        Me.Controls.Add(Me.LabelInnerProfileLineType)
        Me.Controls.Add(Me.LabelBendUpLineType)
        Me.Controls.Add(Me.LabelBendDownLineType)
        Me.Controls.Add(Me.LabelOuterProfileLineType)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LabelInnerProfileName)
        Me.Controls.Add(Me.LabelBendUpName)
        Me.Controls.Add(Me.LabelBendDownName)
        Me.Controls.Add(Me.LabelOuterProfileName)
        Me.Controls.Add(Me.LabelInnerProfileOn)
        Me.Controls.Add(Me.LabelBendUpOn)
        Me.Controls.Add(Me.LabelBendDownOn)
        Me.Controls.Add(Me.LabelOuterProfileOn)
        Me.Controls.Add(Me.ButtonCancelLayerSettings)
        Me.Controls.Add(Me.ButtonSaveLayerSettings)
        Me.Controls.Add(Me.LabelBendDownColor)
        Me.Controls.Add(Me.LabelBendUpColor)
        Me.Controls.Add(Me.LabelInnerProfileColor)
        Me.Controls.Add(Me.LabelOuterProfileColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "LayerSettings"
        Me.Text = "LayerSettings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelOuterProfileColor As System.Windows.Forms.Label
    Friend WithEvents LabelInnerProfileColor As System.Windows.Forms.Label
    Friend WithEvents LabelBendUpColor As System.Windows.Forms.Label
    Friend WithEvents LabelBendDownColor As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveLayerSettings As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelLayerSettings As System.Windows.Forms.Button
    Friend WithEvents LabelOuterProfileOn As System.Windows.Forms.Label
    Friend WithEvents LabelBendDownOn As System.Windows.Forms.Label
    Friend WithEvents LabelBendUpOn As System.Windows.Forms.Label
    Friend WithEvents LabelInnerProfileOn As System.Windows.Forms.Label
    Friend WithEvents LabelOuterProfileName As System.Windows.Forms.TextBox
    Friend WithEvents LabelBendDownName As System.Windows.Forms.TextBox
    Friend WithEvents LabelBendUpName As System.Windows.Forms.TextBox
    Friend WithEvents LabelInnerProfileName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelInnerProfileLineType As System.Windows.Forms.Label
    Friend WithEvents LabelBendUpLineType As System.Windows.Forms.Label
    Friend WithEvents LabelBendDownLineType As System.Windows.Forms.Label
    Friend WithEvents LabelOuterProfileLineType As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
