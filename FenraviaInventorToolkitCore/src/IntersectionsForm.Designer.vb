<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class IntersectionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IntersectionsForm))
        Me.CheckBoxCreatePoints = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCreateLines = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIncludeOrigin = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBoxCreatePoints
        '
        Me.CheckBoxCreatePoints.AutoSize = True
        Me.CheckBoxCreatePoints.Location = New System.Drawing.Point(28, 36)
        Me.CheckBoxCreatePoints.Name = "CheckBoxCreatePoints"
        Me.CheckBoxCreatePoints.Size = New System.Drawing.Size(152, 18)
        Me.CheckBoxCreatePoints.TabIndex = 1
        Me.CheckBoxCreatePoints.Text = "Create / Update Points"
        Me.CheckBoxCreatePoints.UseVisualStyleBackColor = True
        '
        'CheckBoxCreateLines
        '
        Me.CheckBoxCreateLines.AutoSize = True
        Me.CheckBoxCreateLines.Location = New System.Drawing.Point(28, 12)
        Me.CheckBoxCreateLines.Name = "CheckBoxCreateLines"
        Me.CheckBoxCreateLines.Size = New System.Drawing.Size(146, 18)
        Me.CheckBoxCreateLines.TabIndex = 2
        Me.CheckBoxCreateLines.Text = "Create / Update Lines"
        Me.CheckBoxCreateLines.UseVisualStyleBackColor = True
        '
        'CheckBoxIncludeOrigin
        '
        Me.CheckBoxIncludeOrigin.AutoSize = True
        Me.CheckBoxIncludeOrigin.Location = New System.Drawing.Point(28, 103)
        Me.CheckBoxIncludeOrigin.Name = "CheckBoxIncludeOrigin"
        Me.CheckBoxIncludeOrigin.Size = New System.Drawing.Size(139, 18)
        Me.CheckBoxIncludeOrigin.TabIndex = 3
        Me.CheckBoxIncludeOrigin.Text = "Include Origin Planes"
        Me.CheckBoxIncludeOrigin.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOK.Location = New System.Drawing.Point(293, 109)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(119, 25)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "Create / Update"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Location = New System.Drawing.Point(200, 109)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(87, 25)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'IntersectionsForm
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(424, 146)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxIncludeOrigin)
        Me.Controls.Add(Me.CheckBoxCreateLines)
        Me.Controls.Add(Me.CheckBoxCreatePoints)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IntersectionsForm"
        Me.Text = "Create / Update Intersections"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckBoxCreatePoints As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCreateLines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxIncludeOrigin As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOK As Windows.Forms.Button
    Friend WithEvents ButtonCancel As Windows.Forms.Button
End Class
