<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotifyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotifyForm))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelNotification = New System.Windows.Forms.Label()
        Me.ButtonOpenExported = New System.Windows.Forms.Button()
        Me.ButtonOpenFolder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOK.Location = New System.Drawing.Point(480, 272)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 25)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelNotification
        '
        Me.LabelNotification.Location = New System.Drawing.Point(14, 15)
        Me.LabelNotification.Name = "LabelNotification"
        Me.LabelNotification.Size = New System.Drawing.Size(539, 254)
        Me.LabelNotification.TabIndex = 1
        Me.LabelNotification.Text = "Notification"
        '
        'ButtonOpenExported
        '
        Me.ButtonOpenExported.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOpenExported.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOpenExported.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenExported.Location = New System.Drawing.Point(323, 272)
        Me.ButtonOpenExported.Name = "ButtonOpenExported"
        Me.ButtonOpenExported.Size = New System.Drawing.Size(151, 25)
        Me.ButtonOpenExported.TabIndex = 3
        Me.ButtonOpenExported.Text = "Open Exported File"
        Me.ButtonOpenExported.UseVisualStyleBackColor = True
        '
        'ButtonOpenFolder
        '
        Me.ButtonOpenFolder.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOpenFolder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOpenFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenFolder.Location = New System.Drawing.Point(166, 272)
        Me.ButtonOpenFolder.Name = "ButtonOpenFolder"
        Me.ButtonOpenFolder.Size = New System.Drawing.Size(151, 25)
        Me.ButtonOpenFolder.TabIndex = 4
        Me.ButtonOpenFolder.Text = "Open Export Folder"
        Me.ButtonOpenFolder.UseVisualStyleBackColor = True
        '
        'NotifyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonOK
        Me.ClientSize = New System.Drawing.Size(565, 310)
        Me.Controls.Add(Me.LabelNotification)
        Me.Controls.Add(Me.ButtonOpenFolder)
        Me.Controls.Add(Me.ButtonOpenExported)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NotifyForm"
        Me.Text = "Fenravia Toolkit - Auto-Export Notification"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelNotification As System.Windows.Forms.Label
    Friend WithEvents ButtonOpenExported As System.Windows.Forms.Button
    Friend WithEvents ButtonOpenFolder As System.Windows.Forms.Button

End Class
