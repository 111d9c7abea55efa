<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportOptionsSub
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonDWF = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonOptionsDXF = New System.Windows.Forms.Button()
        Me.ButtonOptionsDWF = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonOptionsSAT = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonOptionsSTEP = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonOptionsDWG = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonOptions3DPDF = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonOptions3DDWG = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.ButtonDWF)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ButtonOptionsDXF)
        Me.GroupBox1.Controls.Add(Me.ButtonOptionsDWF)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ButtonOptionsSAT)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ButtonOptionsSTEP)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ButtonOptionsDWG)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ButtonOptions3DPDF)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ButtonOptions3DDWG)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(444, 278)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export Formats"
        '
        'ButtonDWF
        '
        Me.ButtonDWF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonDWF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonDWF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDWF.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonDWF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDWF.Location = New System.Drawing.Point(171, 232)
        Me.ButtonDWF.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDWF.Name = "ButtonDWF"
        Me.ButtonDWF.Size = New System.Drawing.Size(113, 27)
        Me.ButtonDWF.TabIndex = 56
        Me.ButtonDWF.Text = "Configure..."
        Me.ButtonDWF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonDWF.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(120, 238)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 14)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "DWF"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(122, 148)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 14)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "DXF"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptionsDXF
        '
        Me.ButtonOptionsDXF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptionsDXF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptionsDXF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptionsDXF.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptionsDXF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptionsDXF.Location = New System.Drawing.Point(171, 142)
        Me.ButtonOptionsDXF.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptionsDXF.Name = "ButtonOptionsDXF"
        Me.ButtonOptionsDXF.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptionsDXF.TabIndex = 54
        Me.ButtonOptionsDXF.Text = "Configure..."
        Me.ButtonOptionsDXF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptionsDXF.UseVisualStyleBackColor = True
        '
        'ButtonOptionsDWF
        '
        Me.ButtonOptionsDWF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptionsDWF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptionsDWF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptionsDWF.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptionsDWF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptionsDWF.Location = New System.Drawing.Point(171, 202)
        Me.ButtonOptionsDWF.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptionsDWF.Name = "ButtonOptionsDWF"
        Me.ButtonOptionsDWF.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptionsDWF.TabIndex = 48
        Me.ButtonOptionsDWF.Text = "Configure..."
        Me.ButtonOptionsDWF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptionsDWF.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(122, 208)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 14)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "PDF"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptionsSAT
        '
        Me.ButtonOptionsSAT.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptionsSAT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptionsSAT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptionsSAT.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptionsSAT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptionsSAT.Location = New System.Drawing.Point(171, 112)
        Me.ButtonOptionsSAT.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptionsSAT.Name = "ButtonOptionsSAT"
        Me.ButtonOptionsSAT.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptionsSAT.TabIndex = 46
        Me.ButtonOptionsSAT.Text = "Configure..."
        Me.ButtonOptionsSAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptionsSAT.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(119, 178)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 14)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "DWG"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(121, 118)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 14)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "SAT"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptionsSTEP
        '
        Me.ButtonOptionsSTEP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptionsSTEP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptionsSTEP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptionsSTEP.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptionsSTEP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptionsSTEP.Location = New System.Drawing.Point(171, 82)
        Me.ButtonOptionsSTEP.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptionsSTEP.Name = "ButtonOptionsSTEP"
        Me.ButtonOptionsSTEP.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptionsSTEP.TabIndex = 45
        Me.ButtonOptionsSTEP.Text = "Configure..."
        Me.ButtonOptionsSTEP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptionsSTEP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(118, 88)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 14)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "STEP"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptionsDWG
        '
        Me.ButtonOptionsDWG.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptionsDWG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptionsDWG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptionsDWG.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptionsDWG.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptionsDWG.Location = New System.Drawing.Point(171, 172)
        Me.ButtonOptionsDWG.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptionsDWG.Name = "ButtonOptionsDWG"
        Me.ButtonOptionsDWG.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptionsDWG.TabIndex = 47
        Me.ButtonOptionsDWG.Text = "Configure..."
        Me.ButtonOptionsDWG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptionsDWG.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(113, 58)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 14)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "3D PDF"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptions3DPDF
        '
        Me.ButtonOptions3DPDF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptions3DPDF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptions3DPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptions3DPDF.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptions3DPDF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptions3DPDF.Location = New System.Drawing.Point(171, 52)
        Me.ButtonOptions3DPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptions3DPDF.Name = "ButtonOptions3DPDF"
        Me.ButtonOptions3DPDF.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptions3DPDF.TabIndex = 44
        Me.ButtonOptions3DPDF.Text = "Configure..."
        Me.ButtonOptions3DPDF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptions3DPDF.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(109, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 14)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "3D DWG"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonOptions3DDWG
        '
        Me.ButtonOptions3DDWG.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOptions3DDWG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOptions3DDWG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptions3DDWG.Image = My.Resources.Resources.SettingsSmall
        Me.ButtonOptions3DDWG.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOptions3DDWG.Location = New System.Drawing.Point(171, 22)
        Me.ButtonOptions3DDWG.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOptions3DDWG.Name = "ButtonOptions3DDWG"
        Me.ButtonOptions3DDWG.Size = New System.Drawing.Size(113, 27)
        Me.ButtonOptions3DDWG.TabIndex = 43
        Me.ButtonOptions3DDWG.Text = "Configure..."
        Me.ButtonOptions3DDWG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOptions3DDWG.UseVisualStyleBackColor = True
        '
        'ExportOptionsSub
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ExportOptionsSub"
        Me.Size = New System.Drawing.Size(465, 292)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptionsDXF As System.Windows.Forms.Button
    Friend WithEvents ButtonOptionsDWF As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptionsSAT As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptionsSTEP As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptionsDWG As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptions3DPDF As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonOptions3DDWG As System.Windows.Forms.Button
    Friend WithEvents ButtonDWF As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
