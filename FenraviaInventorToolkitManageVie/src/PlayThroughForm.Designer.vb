<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlayThroughForm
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
        Me.LabelViewingCurrent = New System.Windows.Forms.Label()
        Me.ButtonReverse = New System.Windows.Forms.Button()
        Me.ButtonForward = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelViewingCurrent
        '
        Me.LabelViewingCurrent.AutoSize = True
        Me.LabelViewingCurrent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelViewingCurrent.ForeColor = System.Drawing.SystemColors.Window
        Me.LabelViewingCurrent.Location = New System.Drawing.Point(112, 12)
        Me.LabelViewingCurrent.Name = "LabelViewingCurrent"
        Me.LabelViewingCurrent.Size = New System.Drawing.Size(62, 16)
        Me.LabelViewingCurrent.TabIndex = 1
        Me.LabelViewingCurrent.Text = "Viewing: "
        Me.LabelViewingCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonReverse
        '
        Me.ButtonReverse.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonReverse.FlatAppearance.BorderSize = 0
        Me.ButtonReverse.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonReverse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Teal
        Me.ButtonReverse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonReverse.Image = My.Resources.Resources._32x32ICONBACK
        Me.ButtonReverse.Location = New System.Drawing.Point(0, 0)
        Me.ButtonReverse.Name = "ButtonReverse"
        Me.ButtonReverse.Size = New System.Drawing.Size(26, 40)
        Me.ButtonReverse.TabIndex = 2
        Me.ButtonReverse.UseVisualStyleBackColor = True
        '
        'ButtonForward
        '
        Me.ButtonForward.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonForward.FlatAppearance.BorderSize = 0
        Me.ButtonForward.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonForward.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Teal
        Me.ButtonForward.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonForward.Image = My.Resources.Resources._32x32ICONFORWARD
        Me.ButtonForward.Location = New System.Drawing.Point(32, 0)
        Me.ButtonForward.Name = "ButtonForward"
        Me.ButtonForward.Size = New System.Drawing.Size(31, 40)
        Me.ButtonForward.TabIndex = 3
        Me.ButtonForward.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Teal
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = My.Resources.Resources.ButtonFinishLarge
        Me.Button3.Location = New System.Drawing.Point(60, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(41, 40)
        Me.Button3.TabIndex = 4
        Me.Button3.UseVisualStyleBackColor = True
        '
        'PlayThroughForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(738, 43)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ButtonForward)
        Me.Controls.Add(Me.ButtonReverse)
        Me.Controls.Add(Me.LabelViewingCurrent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "PlayThroughForm"
        Me.Opacity = 0.4R
        Me.Text = "PlayThroughForm"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.SystemColors.HotTrack
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelViewingCurrent As Label
    Friend WithEvents ButtonReverse As Button
    Friend WithEvents ButtonForward As Button
    Friend WithEvents Button3 As Button
End Class
