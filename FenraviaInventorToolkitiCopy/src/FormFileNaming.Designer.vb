<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormFileNaming
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextBoxFolderBaseName = New System.Windows.Forms.TextBox()
        Me.TextBoxProjectNo = New System.Windows.Forms.TextBox()
        Me.TextBoxFileSuffix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelExampleFilename = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxAdaptivityOff = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSkipRebuildUntilFinished = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ComboBoxLODs = New System.Windows.Forms.ComboBox()
        Me.ComboBoxVRs = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxFolderBaseName
        '
        Me.TextBoxFolderBaseName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxFolderBaseName.Location = New System.Drawing.Point(147, 13)
        Me.TextBoxFolderBaseName.Name = "TextBoxFolderBaseName"
        Me.TextBoxFolderBaseName.Size = New System.Drawing.Size(164, 22)
        Me.TextBoxFolderBaseName.TabIndex = 0
        '
        'TextBoxProjectNo
        '
        Me.TextBoxProjectNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxProjectNo.Location = New System.Drawing.Point(147, 69)
        Me.TextBoxProjectNo.Name = "TextBoxProjectNo"
        Me.TextBoxProjectNo.Size = New System.Drawing.Size(164, 22)
        Me.TextBoxProjectNo.TabIndex = 1
        '
        'TextBoxFileSuffix
        '
        Me.TextBoxFileSuffix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxFileSuffix.Location = New System.Drawing.Point(147, 41)
        Me.TextBoxFileSuffix.Name = "TextBoxFileSuffix"
        Me.TextBoxFileSuffix.Size = New System.Drawing.Size(164, 22)
        Me.TextBoxFileSuffix.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 14)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Filename Suffix"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Project Number"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(65, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 14)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Folder Name"
        '
        'LabelExampleFilename
        '
        Me.LabelExampleFilename.AutoSize = True
        Me.LabelExampleFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelExampleFilename.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelExampleFilename.Location = New System.Drawing.Point(12, 220)
        Me.LabelExampleFilename.Name = "LabelExampleFilename"
        Me.LabelExampleFilename.Size = New System.Drawing.Size(42, 14)
        Me.LabelExampleFilename.TabIndex = 6
        Me.LabelExampleFilename.Text = "Label4"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.ButtonOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOK.Location = New System.Drawing.Point(186, 239)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Location = New System.Drawing.Point(267, 239)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Example Filename:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxFileSuffix)
        Me.GroupBox1.Controls.Add(Me.TextBoxFolderBaseName)
        Me.GroupBox1.Controls.Add(Me.TextBoxProjectNo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(321, 97)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'CheckBoxAdaptivityOff
        '
        Me.CheckBoxAdaptivityOff.AutoSize = True
        Me.CheckBoxAdaptivityOff.Location = New System.Drawing.Point(359, 14)
        Me.CheckBoxAdaptivityOff.Name = "CheckBoxAdaptivityOff"
        Me.CheckBoxAdaptivityOff.Size = New System.Drawing.Size(141, 18)
        Me.CheckBoxAdaptivityOff.TabIndex = 13
        Me.CheckBoxAdaptivityOff.Text = "Adaptivity Initially Off"
        Me.CheckBoxAdaptivityOff.UseVisualStyleBackColor = True
        '
        'CheckBoxSkipRebuildUntilFinished
        '
        Me.CheckBoxSkipRebuildUntilFinished.AutoSize = True
        Me.CheckBoxSkipRebuildUntilFinished.Location = New System.Drawing.Point(359, 35)
        Me.CheckBoxSkipRebuildUntilFinished.Name = "CheckBoxSkipRebuildUntilFinished"
        Me.CheckBoxSkipRebuildUntilFinished.Size = New System.Drawing.Size(166, 18)
        Me.CheckBoxSkipRebuildUntilFinished.TabIndex = 14
        Me.CheckBoxSkipRebuildUntilFinished.Text = "Skip Rebuild Until Finished"
        Me.CheckBoxSkipRebuildUntilFinished.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources._16x16QuestionMark
        Me.PictureBox1.Location = New System.Drawing.Point(509, -1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'ComboBoxLODs
        '
        Me.ComboBoxLODs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxLODs.FormattingEnabled = True
        Me.ComboBoxLODs.Location = New System.Drawing.Point(147, 17)
        Me.ComboBoxLODs.Name = "ComboBoxLODs"
        Me.ComboBoxLODs.Size = New System.Drawing.Size(164, 22)
        Me.ComboBoxLODs.TabIndex = 16
        '
        'ComboBoxVRs
        '
        Me.ComboBoxVRs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxVRs.FormattingEnabled = True
        Me.ComboBoxVRs.Location = New System.Drawing.Point(147, 45)
        Me.ComboBoxVRs.Name = "ComboBoxVRs"
        Me.ComboBoxVRs.Size = New System.Drawing.Size(164, 22)
        Me.ComboBoxVRs.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(52, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 14)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Level of Detail"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 14)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "View Representation"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxVRs)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.ComboBoxLODs)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 102)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(321, 82)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        '
        'FormFileNaming
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(528, 274)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CheckBoxSkipRebuildUntilFinished)
        Me.Controls.Add(Me.CheckBoxAdaptivityOff)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelExampleFilename)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFileNaming"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Specify File Naming For Copied Parts"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxFolderBaseName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxProjectNo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFileSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelExampleFilename As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxAdaptivityOff As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSkipRebuildUntilFinished As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxLODs As ComboBox
    Friend WithEvents ComboBoxVRs As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents GroupBox2 As GroupBox
End Class
