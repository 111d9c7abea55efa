<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelLinkForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcelLinkForm))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBoxMatch = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAdd = New System.Windows.Forms.PictureBox()
        Me.RadioButtonMatchExcel = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAddFromExcel = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LabelSpreadsheet = New System.Windows.Forms.Label()
        Me.ButtonOpenSpreadsheet = New System.Windows.Forms.Button()
        Me.GroupBoxExcelFormat = New System.Windows.Forms.GroupBox()
        Me.PictureBoxStartCellForXYZ = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNameColumns = New System.Windows.Forms.PictureBox()
        Me.LabelNameColumns = New System.Windows.Forms.Label()
        Me.TextBoxNameColumns = New System.Windows.Forms.TextBox()
        Me.LabelStartCellForXYZ = New System.Windows.Forms.Label()
        Me.TextBoxStartCellForXYZ = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBoxMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxExcelFormat.SuspendLayout()
        CType(Me.PictureBoxStartCellForXYZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNameColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOK.Location = New System.Drawing.Point(116, 267)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(87, 25)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "Generate"
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Location = New System.Drawing.Point(209, 267)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(87, 25)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBoxMatch)
        Me.GroupBox1.Controls.Add(Me.PictureBoxAdd)
        Me.GroupBox1.Controls.Add(Me.RadioButtonMatchExcel)
        Me.GroupBox1.Controls.Add(Me.RadioButtonAddFromExcel)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(237, 75)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import Mode"
        '
        'PictureBoxMatch
        '
        Me.PictureBoxMatch.Image = My.Resources.Resources.Info16x16_2
        Me.PictureBoxMatch.Location = New System.Drawing.Point(207, 46)
        Me.PictureBoxMatch.Name = "PictureBoxMatch"
        Me.PictureBoxMatch.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxMatch.TabIndex = 7
        Me.PictureBoxMatch.TabStop = False
        '
        'PictureBoxAdd
        '
        Me.PictureBoxAdd.Image = My.Resources.Resources.Info16x16_2
        Me.PictureBoxAdd.Location = New System.Drawing.Point(207, 22)
        Me.PictureBoxAdd.Name = "PictureBoxAdd"
        Me.PictureBoxAdd.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxAdd.TabIndex = 6
        Me.PictureBoxAdd.TabStop = False
        '
        'RadioButtonMatchExcel
        '
        Me.RadioButtonMatchExcel.AutoSize = True
        Me.RadioButtonMatchExcel.Location = New System.Drawing.Point(18, 45)
        Me.RadioButtonMatchExcel.Name = "RadioButtonMatchExcel"
        Me.RadioButtonMatchExcel.Size = New System.Drawing.Size(142, 18)
        Me.RadioButtonMatchExcel.TabIndex = 1
        Me.RadioButtonMatchExcel.TabStop = True
        Me.RadioButtonMatchExcel.Text = "Match Model to Excel"
        Me.RadioButtonMatchExcel.UseVisualStyleBackColor = True
        '
        'RadioButtonAddFromExcel
        '
        Me.RadioButtonAddFromExcel.AutoSize = True
        Me.RadioButtonAddFromExcel.Location = New System.Drawing.Point(18, 21)
        Me.RadioButtonAddFromExcel.Name = "RadioButtonAddFromExcel"
        Me.RadioButtonAddFromExcel.Size = New System.Drawing.Size(162, 18)
        Me.RadioButtonAddFromExcel.TabIndex = 0
        Me.RadioButtonAddFromExcel.TabStop = True
        Me.RadioButtonAddFromExcel.Text = "Add to Model From Excel"
        Me.RadioButtonAddFromExcel.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(24, 100)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(180, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'LabelSpreadsheet
        '
        Me.LabelSpreadsheet.AutoSize = True
        Me.LabelSpreadsheet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSpreadsheet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelSpreadsheet.Location = New System.Drawing.Point(22, 132)
        Me.LabelSpreadsheet.Name = "LabelSpreadsheet"
        Me.LabelSpreadsheet.Size = New System.Drawing.Size(199, 14)
        Me.LabelSpreadsheet.TabIndex = 4
        Me.LabelSpreadsheet.Text = "Please select import spreadsheet..."
        '
        'ButtonOpenSpreadsheet
        '
        Me.ButtonOpenSpreadsheet.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonOpenSpreadsheet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOpenSpreadsheet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOpenSpreadsheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenSpreadsheet.Location = New System.Drawing.Point(209, 100)
        Me.ButtonOpenSpreadsheet.Name = "ButtonOpenSpreadsheet"
        Me.ButtonOpenSpreadsheet.Size = New System.Drawing.Size(180, 24)
        Me.ButtonOpenSpreadsheet.TabIndex = 5
        Me.ButtonOpenSpreadsheet.Text = "Open Spreadsheet"
        Me.ButtonOpenSpreadsheet.UseVisualStyleBackColor = False
        '
        'GroupBoxExcelFormat
        '
        Me.GroupBoxExcelFormat.Controls.Add(Me.PictureBoxStartCellForXYZ)
        Me.GroupBoxExcelFormat.Controls.Add(Me.PictureBoxNameColumns)
        Me.GroupBoxExcelFormat.Controls.Add(Me.LabelNameColumns)
        Me.GroupBoxExcelFormat.Controls.Add(Me.TextBoxNameColumns)
        Me.GroupBoxExcelFormat.Controls.Add(Me.LabelStartCellForXYZ)
        Me.GroupBoxExcelFormat.Controls.Add(Me.TextBoxStartCellForXYZ)
        Me.GroupBoxExcelFormat.Location = New System.Drawing.Point(24, 149)
        Me.GroupBoxExcelFormat.Name = "GroupBoxExcelFormat"
        Me.GroupBoxExcelFormat.Size = New System.Drawing.Size(365, 92)
        Me.GroupBoxExcelFormat.TabIndex = 8
        Me.GroupBoxExcelFormat.TabStop = False
        '
        'PictureBoxStartCellForXYZ
        '
        Me.PictureBoxStartCellForXYZ.Image = My.Resources.Resources.Info16x16_2
        Me.PictureBoxStartCellForXYZ.Location = New System.Drawing.Point(292, 22)
        Me.PictureBoxStartCellForXYZ.Name = "PictureBoxStartCellForXYZ"
        Me.PictureBoxStartCellForXYZ.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxStartCellForXYZ.TabIndex = 12
        Me.PictureBoxStartCellForXYZ.TabStop = False
        '
        'PictureBoxNameColumns
        '
        Me.PictureBoxNameColumns.Image = My.Resources.Resources.Info16x16_2
        Me.PictureBoxNameColumns.Location = New System.Drawing.Point(292, 53)
        Me.PictureBoxNameColumns.Name = "PictureBoxNameColumns"
        Me.PictureBoxNameColumns.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxNameColumns.TabIndex = 8
        Me.PictureBoxNameColumns.TabStop = False
        '
        'LabelNameColumns
        '
        Me.LabelNameColumns.AutoSize = True
        Me.LabelNameColumns.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNameColumns.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LabelNameColumns.Location = New System.Drawing.Point(15, 54)
        Me.LabelNameColumns.Name = "LabelNameColumns"
        Me.LabelNameColumns.Size = New System.Drawing.Size(179, 14)
        Me.LabelNameColumns.TabIndex = 11
        Me.LabelNameColumns.Text = "Column(s) For Workpoint Name"
        '
        'TextBoxNameColumns
        '
        Me.TextBoxNameColumns.Location = New System.Drawing.Point(223, 51)
        Me.TextBoxNameColumns.Name = "TextBoxNameColumns"
        Me.TextBoxNameColumns.Size = New System.Drawing.Size(53, 22)
        Me.TextBoxNameColumns.TabIndex = 10
        '
        'LabelStartCellForXYZ
        '
        Me.LabelStartCellForXYZ.AutoSize = True
        Me.LabelStartCellForXYZ.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStartCellForXYZ.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LabelStartCellForXYZ.Location = New System.Drawing.Point(15, 23)
        Me.LabelStartCellForXYZ.Name = "LabelStartCellForXYZ"
        Me.LabelStartCellForXYZ.Size = New System.Drawing.Size(107, 14)
        Me.LabelStartCellForXYZ.TabIndex = 9
        Me.LabelStartCellForXYZ.Text = "Start Cell For XYZ:"
        '
        'TextBoxStartCellForXYZ
        '
        Me.TextBoxStartCellForXYZ.Location = New System.Drawing.Point(223, 20)
        Me.TextBoxStartCellForXYZ.Name = "TextBoxStartCellForXYZ"
        Me.TextBoxStartCellForXYZ.Size = New System.Drawing.Size(53, 22)
        Me.TextBoxStartCellForXYZ.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources._16x16QuestionMark
        Me.PictureBox1.Location = New System.Drawing.Point(382, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'ExcelLinkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(412, 304)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBoxExcelFormat)
        Me.Controls.Add(Me.ButtonOpenSpreadsheet)
        Me.Controls.Add(Me.LabelSpreadsheet)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExcelLinkForm"
        Me.Text = "Create/Update Workpoints from Excel"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBoxMatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAdd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxExcelFormat.ResumeLayout(False)
        Me.GroupBoxExcelFormat.PerformLayout()
        CType(Me.PictureBoxStartCellForXYZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNameColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RadioButtonMatchExcel As RadioButton
    Friend WithEvents RadioButtonAddFromExcel As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents LabelSpreadsheet As Label
    Friend WithEvents ButtonOpenSpreadsheet As Button
    Friend WithEvents PictureBoxAdd As PictureBox
    Friend WithEvents PictureBoxMatch As PictureBox
    Friend WithEvents GroupBoxExcelFormat As GroupBox
    Friend WithEvents LabelStartCellForXYZ As Label
    Friend WithEvents TextBoxStartCellForXYZ As TextBox
    Friend WithEvents LabelNameColumns As Label
    Friend WithEvents TextBoxNameColumns As TextBox
    Friend WithEvents PictureBoxNameColumns As PictureBox
    Friend WithEvents PictureBoxStartCellForXYZ As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
End Class
