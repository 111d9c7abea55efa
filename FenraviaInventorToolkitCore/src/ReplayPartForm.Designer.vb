Partial Class ReplayPartForm
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReplayPartForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdPrevious = New System.Windows.Forms.Button()
        Me.CmdEnd = New System.Windows.Forms.Button()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdRewind = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdPrevious
        '
        Me.CmdPrevious.BackColor = System.Drawing.SystemColors.Control
        Me.CmdPrevious.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdPrevious.Font = New System.Drawing.Font("tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPrevious.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdPrevious.Image = CType(resources.GetObject("cmdPrevious.Image"), System.Drawing.Image)
        Me.CmdPrevious.Location = New System.Drawing.Point(54, 0)
        Me.CmdPrevious.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdPrevious.Name = "cmdPrevious"
        Me.CmdPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdPrevious.Size = New System.Drawing.Size(54, 54)
        Me.CmdPrevious.TabIndex = 3
        Me.CmdPrevious.TabStop = False
        Me.CmdPrevious.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.CmdPrevious, "Move to Previous")
        Me.CmdPrevious.UseVisualStyleBackColor = False
        '
        'cmdEnd
        '
        Me.CmdEnd.BackColor = System.Drawing.SystemColors.Control
        Me.CmdEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdEnd.Font = New System.Drawing.Font("tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEnd.Image = CType(resources.GetObject("cmdEnd.Image"), System.Drawing.Image)
        Me.CmdEnd.Location = New System.Drawing.Point(162, 0)
        Me.CmdEnd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdEnd.Name = "cmdEnd"
        Me.CmdEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEnd.Size = New System.Drawing.Size(54, 54)
        Me.CmdEnd.TabIndex = 2
        Me.CmdEnd.TabStop = False
        Me.CmdEnd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.CmdEnd, "Move to End")
        Me.CmdEnd.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.CmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.CmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdNext.Font = New System.Drawing.Font("tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.CmdNext.Location = New System.Drawing.Point(108, 0)
        Me.CmdNext.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdNext.Name = "cmdNext"
        Me.CmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdNext.Size = New System.Drawing.Size(54, 54)
        Me.CmdNext.TabIndex = 1
        Me.CmdNext.TabStop = False
        Me.CmdNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.CmdNext, "Move to Next ")
        Me.CmdNext.UseVisualStyleBackColor = False
        '
        'cmdRewind
        '
        Me.CmdRewind.BackColor = System.Drawing.SystemColors.Control
        Me.CmdRewind.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdRewind.Font = New System.Drawing.Font("tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRewind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdRewind.Image = CType(resources.GetObject("cmdRewind.Image"), System.Drawing.Image)
        Me.CmdRewind.Location = New System.Drawing.Point(0, 0)
        Me.CmdRewind.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdRewind.Name = "cmdRewind"
        Me.CmdRewind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdRewind.Size = New System.Drawing.Size(54, 54)
        Me.CmdRewind.TabIndex = 0
        Me.CmdRewind.TabStop = False
        Me.CmdRewind.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.CmdRewind, "Move to Beginning")
        Me.CmdRewind.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Location = New System.Drawing.Point(84, 12)
        Me.CmdCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdCancel.Name = "cmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(48, 12)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "Cancel"
        '
        'frmReplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(216, 54)
        Me.Controls.Add(Me.CmdPrevious)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.CmdRewind)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdEnd)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpProvider1.SetHelpKeyword(Me, "Replay Part")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me, "Replay Part")
        Me.Location = New System.Drawing.Point(3, 21)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplay"
        Me.Opacity = 0.75R
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "Part Replay"
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmdPrevious As System.Windows.Forms.Button
    Public WithEvents CmdEnd As System.Windows.Forms.Button
    Public WithEvents CmdNext As System.Windows.Forms.Button
    Public WithEvents CmdRewind As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
#End Region
End Class
