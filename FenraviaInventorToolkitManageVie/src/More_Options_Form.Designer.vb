<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class More_Options_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(More_Options_Form))
        Me.NumericUpDownNotifyQTY = New System.Windows.Forms.NumericUpDown()
        Me.NotifyLabel = New System.Windows.Forms.Label()
        Me.CheckBoxRenumberBOM = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIncludeVirtual = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOneOccurrenceOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLockAfter = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFitToScreen = New System.Windows.Forms.CheckBox()
        Me.CheckBoxZoomWithTransition = New System.Windows.Forms.CheckBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxBOMIncludeFN = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxFastUpdate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFitToScreenOnCreate = New System.Windows.Forms.CheckBox()
        CType(Me.NumericUpDownNotifyQTY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'NumericUpDownNotifyQTY
        '
        Me.NumericUpDownNotifyQTY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownNotifyQTY.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownNotifyQTY.Location = New System.Drawing.Point(355, 192)
        Me.NumericUpDownNotifyQTY.Name = "NumericUpDownNotifyQTY"
        Me.NumericUpDownNotifyQTY.Size = New System.Drawing.Size(47, 23)
        Me.NumericUpDownNotifyQTY.TabIndex = 5
        Me.NumericUpDownNotifyQTY.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'NotifyLabel
        '
        Me.NotifyLabel.AutoSize = True
        Me.NotifyLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotifyLabel.Location = New System.Drawing.Point(117, 196)
        Me.NotifyLabel.Name = "NotifyLabel"
        Me.NotifyLabel.Size = New System.Drawing.Size(232, 16)
        Me.NotifyLabel.TabIndex = 35
        Me.NotifyLabel.Text = "Notify Me if View Rep QTY Will Exceed:"
        '
        'CheckBoxRenumberBOM
        '
        Me.CheckBoxRenumberBOM.AutoSize = True
        Me.CheckBoxRenumberBOM.Checked = True
        Me.CheckBoxRenumberBOM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRenumberBOM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxRenumberBOM.Location = New System.Drawing.Point(21, 22)
        Me.CheckBoxRenumberBOM.Name = "CheckBoxRenumberBOM"
        Me.CheckBoxRenumberBOM.Size = New System.Drawing.Size(196, 20)
        Me.CheckBoxRenumberBOM.TabIndex = 0
        Me.CheckBoxRenumberBOM.Text = "Renumber BOM Automatically"
        Me.CheckBoxRenumberBOM.UseVisualStyleBackColor = True
        '
        'CheckBoxIncludeVirtual
        '
        Me.CheckBoxIncludeVirtual.AutoSize = True
        Me.CheckBoxIncludeVirtual.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxIncludeVirtual.Location = New System.Drawing.Point(21, 24)
        Me.CheckBoxIncludeVirtual.Name = "CheckBoxIncludeVirtual"
        Me.CheckBoxIncludeVirtual.Size = New System.Drawing.Size(184, 20)
        Me.CheckBoxIncludeVirtual.TabIndex = 0
        Me.CheckBoxIncludeVirtual.Text = "Include Virtual Components"
        Me.CheckBoxIncludeVirtual.UseVisualStyleBackColor = True
        '
        'CheckBoxOneOccurrenceOnly
        '
        Me.CheckBoxOneOccurrenceOnly.AutoSize = True
        Me.CheckBoxOneOccurrenceOnly.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxOneOccurrenceOnly.Location = New System.Drawing.Point(21, 50)
        Me.CheckBoxOneOccurrenceOnly.Name = "CheckBoxOneOccurrenceOnly"
        Me.CheckBoxOneOccurrenceOnly.Size = New System.Drawing.Size(193, 20)
        Me.CheckBoxOneOccurrenceOnly.TabIndex = 1
        Me.CheckBoxOneOccurrenceOnly.Text = "Include One Occurrence Only"
        Me.CheckBoxOneOccurrenceOnly.UseVisualStyleBackColor = True
        '
        'CheckBoxLockAfter
        '
        Me.CheckBoxLockAfter.AutoSize = True
        Me.CheckBoxLockAfter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxLockAfter.Location = New System.Drawing.Point(21, 52)
        Me.CheckBoxLockAfter.Name = "CheckBoxLockAfter"
        Me.CheckBoxLockAfter.Size = New System.Drawing.Size(287, 20)
        Me.CheckBoxLockAfter.TabIndex = 1
        Me.CheckBoxLockAfter.Text = "Lock View Representations On Create/Update"
        Me.CheckBoxLockAfter.UseVisualStyleBackColor = True
        '
        'CheckBoxFitToScreen
        '
        Me.CheckBoxFitToScreen.AutoSize = True
        Me.CheckBoxFitToScreen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxFitToScreen.Location = New System.Drawing.Point(21, 110)
        Me.CheckBoxFitToScreen.Name = "CheckBoxFitToScreen"
        Me.CheckBoxFitToScreen.Size = New System.Drawing.Size(318, 20)
        Me.CheckBoxFitToScreen.TabIndex = 3
        Me.CheckBoxFitToScreen.Text = "Fit View Representations to Screen When Viewing"
        Me.CheckBoxFitToScreen.UseVisualStyleBackColor = True
        '
        'CheckBoxZoomWithTransition
        '
        Me.CheckBoxZoomWithTransition.AutoSize = True
        Me.CheckBoxZoomWithTransition.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxZoomWithTransition.Location = New System.Drawing.Point(21, 138)
        Me.CheckBoxZoomWithTransition.Name = "CheckBoxZoomWithTransition"
        Me.CheckBoxZoomWithTransition.Size = New System.Drawing.Size(236, 20)
        Me.CheckBoxZoomWithTransition.TabIndex = 4
        Me.CheckBoxZoomWithTransition.Text = "Zoom With Transition When Viewing"
        Me.CheckBoxZoomWithTransition.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonSave.FlatAppearance.BorderColor = System.Drawing.Color.Teal
        Me.ButtonSave.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonSave.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSave.Location = New System.Drawing.Point(181, 368)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(87, 30)
        Me.ButtonSave.TabIndex = 1
        Me.ButtonSave.Text = "OK"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatAppearance.BorderColor = System.Drawing.Color.Teal
        Me.ButtonCancel.FlatAppearance.BorderSize = 2
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(274, 368)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(87, 30)
        Me.ButtonCancel.TabIndex = 0
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxBOMIncludeFN)
        Me.GroupBox1.Controls.Add(Me.CheckBoxRenumberBOM)
        Me.GroupBox1.Controls.Add(Me.CheckBoxOneOccurrenceOnly)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 253)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(519, 109)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BOM Reps Only"
        '
        'CheckBoxBOMIncludeFN
        '
        Me.CheckBoxBOMIncludeFN.AutoSize = True
        Me.CheckBoxBOMIncludeFN.Checked = True
        Me.CheckBoxBOMIncludeFN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxBOMIncludeFN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxBOMIncludeFN.Location = New System.Drawing.Point(20, 77)
        Me.CheckBoxBOMIncludeFN.Name = "CheckBoxBOMIncludeFN"
        Me.CheckBoxBOMIncludeFN.Size = New System.Drawing.Size(124, 20)
        Me.CheckBoxBOMIncludeFN.TabIndex = 2
        Me.CheckBoxBOMIncludeFN.Text = "Include Filename"
        Me.CheckBoxBOMIncludeFN.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxFastUpdate)
        Me.GroupBox2.Controls.Add(Me.CheckBoxFitToScreenOnCreate)
        Me.GroupBox2.Controls.Add(Me.CheckBoxIncludeVirtual)
        Me.GroupBox2.Controls.Add(Me.CheckBoxFitToScreen)
        Me.GroupBox2.Controls.Add(Me.CheckBoxLockAfter)
        Me.GroupBox2.Controls.Add(Me.CheckBoxZoomWithTransition)
        Me.GroupBox2.Controls.Add(Me.NotifyLabel)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownNotifyQTY)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(519, 224)
        Me.GroupBox2.TabIndex = 46
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "All Reps"
        '
        'CheckBoxFastUpdate
        '
        Me.CheckBoxFastUpdate.AutoSize = True
        Me.CheckBoxFastUpdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxFastUpdate.Location = New System.Drawing.Point(21, 164)
        Me.CheckBoxFastUpdate.Name = "CheckBoxFastUpdate"
        Me.CheckBoxFastUpdate.Size = New System.Drawing.Size(95, 20)
        Me.CheckBoxFastUpdate.TabIndex = 6
        Me.CheckBoxFastUpdate.Text = "Fast Update"
        Me.CheckBoxFastUpdate.UseVisualStyleBackColor = True
        '
        'CheckBoxFitToScreenOnCreate
        '
        Me.CheckBoxFitToScreenOnCreate.AutoSize = True
        Me.CheckBoxFitToScreenOnCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxFitToScreenOnCreate.Location = New System.Drawing.Point(21, 82)
        Me.CheckBoxFitToScreenOnCreate.Name = "CheckBoxFitToScreenOnCreate"
        Me.CheckBoxFitToScreenOnCreate.Size = New System.Drawing.Size(321, 20)
        Me.CheckBoxFitToScreenOnCreate.TabIndex = 2
        Me.CheckBoxFitToScreenOnCreate.Text = "Fit View Representations to Screen When Creating"
        Me.CheckBoxFitToScreenOnCreate.UseVisualStyleBackColor = True
        '
        'More_Options_Form
        '
        Me.AcceptButton = Me.ButtonSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(543, 410)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonSave)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "More_Options_Form"
        Me.Text = "Options"
        CType(Me.NumericUpDownNotifyQTY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NumericUpDownNotifyQTY As System.Windows.Forms.NumericUpDown
    Friend WithEvents NotifyLabel As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRenumberBOM As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxIncludeVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOneOccurrenceOnly As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLockAfter As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFitToScreen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxZoomWithTransition As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxFitToScreenOnCreate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFastUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBOMIncludeFN As System.Windows.Forms.CheckBox
End Class
