Partial Class PackandGoForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents CmdHelp As System.Windows.Forms.Button
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Public WithEvents GrpSupport As System.Windows.Forms.GroupBox
    Public WithEvents Txtprogress As System.Windows.Forms.TextBox
    Friend WithEvents ChkStyles As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIncludeFiles As System.Windows.Forms.CheckBox
    Friend WithEvents ChkemailPacknGo As System.Windows.Forms.CheckBox
    Friend WithEvents ChkHierarchy As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    Public WithEvents TxtZipName As System.Windows.Forms.TextBox
    Public WithEvents Lblzipname As System.Windows.Forms.Label
    Friend WithEvents CmdzipFileSelect As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PackandGoForm))
        Me.CmdHelp = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GrpSupport = New System.Windows.Forms.GroupBox()
        Me.Txtprogress = New System.Windows.Forms.TextBox()
        Me.ChkStyles = New System.Windows.Forms.CheckBox()
        Me.ChkIncludeFiles = New System.Windows.Forms.CheckBox()
        Me.ChkemailPacknGo = New System.Windows.Forms.CheckBox()
        Me.ChkHierarchy = New System.Windows.Forms.CheckBox()
        Me.CmdzipFileSelect = New System.Windows.Forms.Button()
        Me.TxtZipName = New System.Windows.Forms.TextBox()
        Me.Lblzipname = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpSupport.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdHelp
        '
        Me.CmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHelp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdHelp.ForeColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Image = CType(resources.GetObject("CmdHelp.Image"), System.Drawing.Image)
        Me.CmdHelp.Location = New System.Drawing.Point(11, 291)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHelp.Size = New System.Drawing.Size(35, 30)
        Me.CmdHelp.TabIndex = 10
        Me.CmdHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdHelp.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.CausesValidation = False
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(252, 291)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(91, 30)
        Me.CmdCancel.TabIndex = 9
        Me.CmdCancel.Text = "&Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOK.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOK.Location = New System.Drawing.Point(155, 291)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOK.Size = New System.Drawing.Size(91, 30)
        Me.CmdOK.TabIndex = 8
        Me.CmdOK.Text = "&OK"
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GrpSupport
        '
        Me.GrpSupport.BackColor = System.Drawing.SystemColors.Control
        Me.GrpSupport.Controls.Add(Me.Txtprogress)
        Me.GrpSupport.Controls.Add(Me.ChkStyles)
        Me.GrpSupport.Controls.Add(Me.ChkIncludeFiles)
        Me.GrpSupport.Controls.Add(Me.ChkemailPacknGo)
        Me.GrpSupport.Controls.Add(Me.ChkHierarchy)
        Me.GrpSupport.Controls.Add(Me.CmdzipFileSelect)
        Me.GrpSupport.Controls.Add(Me.TxtZipName)
        Me.GrpSupport.Controls.Add(Me.Lblzipname)
        Me.GrpSupport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpSupport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrpSupport.Location = New System.Drawing.Point(11, 10)
        Me.GrpSupport.Name = "GrpSupport"
        Me.GrpSupport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrpSupport.Size = New System.Drawing.Size(332, 276)
        Me.GrpSupport.TabIndex = 22
        Me.GrpSupport.TabStop = False
        Me.GrpSupport.Text = "Settings"
        '
        'Txtprogress
        '
        Me.Txtprogress.AcceptsTab = True
        Me.Txtprogress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Txtprogress.BackColor = System.Drawing.SystemColors.Control
        Me.Txtprogress.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txtprogress.Location = New System.Drawing.Point(11, 244)
        Me.Txtprogress.Name = "Txtprogress"
        Me.Txtprogress.Size = New System.Drawing.Size(310, 15)
        Me.Txtprogress.TabIndex = 23
        '
        'ChkStyles
        '
        Me.ChkStyles.AutoSize = True
        Me.ChkStyles.FlatAppearance.BorderSize = 0
        Me.ChkStyles.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkStyles.Location = New System.Drawing.Point(14, 203)
        Me.ChkStyles.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkStyles.Name = "ChkStyles"
        Me.ChkStyles.Size = New System.Drawing.Size(114, 18)
        Me.ChkStyles.TabIndex = 26
        Me.ChkStyles.Text = "add styles to zip"
        Me.ChkStyles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkStyles.UseVisualStyleBackColor = True
        '
        'ChkIncludeFiles
        '
        Me.ChkIncludeFiles.AutoSize = True
        Me.ChkIncludeFiles.FlatAppearance.BorderSize = 0
        Me.ChkIncludeFiles.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkIncludeFiles.Location = New System.Drawing.Point(14, 135)
        Me.ChkIncludeFiles.Name = "ChkIncludeFiles"
        Me.ChkIncludeFiles.Size = New System.Drawing.Size(176, 18)
        Me.ChkIncludeFiles.TabIndex = 28
        Me.ChkIncludeFiles.Text = "Include Files of Same Name"
        Me.ChkIncludeFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkemailPacknGo
        '
        Me.ChkemailPacknGo.AutoSize = True
        Me.ChkemailPacknGo.FlatAppearance.BorderSize = 0
        Me.ChkemailPacknGo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkemailPacknGo.Location = New System.Drawing.Point(14, 169)
        Me.ChkemailPacknGo.Name = "ChkemailPacknGo"
        Me.ChkemailPacknGo.Size = New System.Drawing.Size(53, 18)
        Me.ChkemailPacknGo.TabIndex = 27
        Me.ChkemailPacknGo.Text = "email"
        Me.ChkemailPacknGo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkHierarchy
        '
        Me.ChkHierarchy.AutoSize = True
        Me.ChkHierarchy.FlatAppearance.BorderSize = 0
        Me.ChkHierarchy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkHierarchy.Location = New System.Drawing.Point(14, 101)
        Me.ChkHierarchy.Name = "ChkHierarchy"
        Me.ChkHierarchy.Size = New System.Drawing.Size(114, 18)
        Me.ChkHierarchy.TabIndex = 29
        Me.ChkHierarchy.Text = "Retain Hierarchy"
        Me.ChkHierarchy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdzipFileSelect
        '
        Me.CmdzipFileSelect.Location = New System.Drawing.Point(293, 58)
        Me.CmdzipFileSelect.Name = "CmdzipFileSelect"
        Me.CmdzipFileSelect.Size = New System.Drawing.Size(34, 21)
        Me.CmdzipFileSelect.TabIndex = 2
        Me.CmdzipFileSelect.Text = "..."
        '
        'TxtZipName
        '
        Me.TxtZipName.AcceptsReturn = True
        Me.TxtZipName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtZipName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtZipName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZipName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtZipName.Location = New System.Drawing.Point(11, 58)
        Me.TxtZipName.MaxLength = 0
        Me.TxtZipName.Name = "TxtZipName"
        Me.TxtZipName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtZipName.Size = New System.Drawing.Size(276, 21)
        Me.TxtZipName.TabIndex = 1
        '
        'Lblzipname
        '
        Me.Lblzipname.BackColor = System.Drawing.SystemColors.Control
        Me.Lblzipname.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lblzipname.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblzipname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lblzipname.Location = New System.Drawing.Point(11, 29)
        Me.Lblzipname.Name = "Lblzipname"
        Me.Lblzipname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lblzipname.Size = New System.Drawing.Size(316, 20)
        Me.Lblzipname.TabIndex = 24
        Me.Lblzipname.Text = "Pack and Go Zip File Name"
        '
        'PackandGoForm
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(347, 325)
        Me.Controls.Add(Me.GrpSupport)
        Me.Controls.Add(Me.CmdHelp)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PackandGoForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pack and Go"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpSupport.ResumeLayout(False)
        Me.GrpSupport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
