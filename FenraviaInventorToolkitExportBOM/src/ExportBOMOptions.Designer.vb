<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportBOMOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportBOMOptions))
        Me.LabelCostingSpreadsheet = New System.Windows.Forms.Label()
        Me.CheckBoxIncludeCostingLink = New System.Windows.Forms.CheckBox()
        Me.ButtonBrowseCostingSpreadsheet = New System.Windows.Forms.Button()
        Me.ButtonBrowseExportTemplate = New System.Windows.Forms.Button()
        Me.LabelExportTemplate = New System.Windows.Forms.Label()
        Me.LabelExportTemplateStartCell = New System.Windows.Forms.Label()
        Me.LabelPriceColumn = New System.Windows.Forms.Label()
        Me.GroupBoxTemplate = New System.Windows.Forms.GroupBox()
        Me.CheckBoxIncludeTitleInfo = New System.Windows.Forms.CheckBox()
        Me.ButtonOpenTemplateSpreadsheet = New System.Windows.Forms.Button()
        Me.TextBoxExportTemplateStartCell = New System.Windows.Forms.TextBox()
        Me.GroupBoxTemplateRadioButtons = New System.Windows.Forms.GroupBox()
        Me.RadioButtonUseTemplate = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDontUseTemplate = New System.Windows.Forms.RadioButton()
        Me.GroupBoxCosting = New System.Windows.Forms.GroupBox()
        Me.ButtonOpenCostingSpreadsheet = New System.Windows.Forms.Button()
        Me.ComboBoxPropertyForCosting = New System.Windows.Forms.ComboBox()
        Me.LabelCostingProperty = New System.Windows.Forms.Label()
        Me.TextBoxPriceColumn = New System.Windows.Forms.TextBox()
        Me.ButtonExport = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBoxBOMLayout = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonBOMCustomizationPick = New System.Windows.Forms.Button()
        Me.LabelSelectedBOMCustomization = New System.Windows.Forms.Label()
        Me.RadioButtonPartsOnly = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStructured = New System.Windows.Forms.RadioButton()
        Me.CheckBoxAutoRenumberBOM = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.HelpInfoButton = New System.Windows.Forms.Button()
        Me.GroupBoxTemplate.SuspendLayout()
        Me.GroupBoxTemplateRadioButtons.SuspendLayout()
        Me.GroupBoxCosting.SuspendLayout()
        Me.GroupBoxBOMLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelCostingSpreadsheet
        '
        Me.LabelCostingSpreadsheet.AutoSize = True
        Me.LabelCostingSpreadsheet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCostingSpreadsheet.Location = New System.Drawing.Point(16, 77)
        Me.LabelCostingSpreadsheet.Name = "LabelCostingSpreadsheet"
        Me.LabelCostingSpreadsheet.Size = New System.Drawing.Size(155, 14)
        Me.LabelCostingSpreadsheet.TabIndex = 0
        Me.LabelCostingSpreadsheet.Text = "Costing Spreadsheet Name"
        '
        'CheckBoxIncludeCostingLink
        '
        Me.CheckBoxIncludeCostingLink.AutoSize = True
        Me.CheckBoxIncludeCostingLink.Location = New System.Drawing.Point(19, 21)
        Me.CheckBoxIncludeCostingLink.Name = "CheckBoxIncludeCostingLink"
        Me.CheckBoxIncludeCostingLink.Size = New System.Drawing.Size(135, 18)
        Me.CheckBoxIncludeCostingLink.TabIndex = 1
        Me.CheckBoxIncludeCostingLink.Text = includeCostingLinkRegKey
        Me.CheckBoxIncludeCostingLink.UseVisualStyleBackColor = True
        '
        'ButtonBrowseCostingSpreadsheet
        '
        Me.ButtonBrowseCostingSpreadsheet.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonBrowseCostingSpreadsheet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonBrowseCostingSpreadsheet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonBrowseCostingSpreadsheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBrowseCostingSpreadsheet.Location = New System.Drawing.Point(182, 17)
        Me.ButtonBrowseCostingSpreadsheet.Name = "ButtonBrowseCostingSpreadsheet"
        Me.ButtonBrowseCostingSpreadsheet.Size = New System.Drawing.Size(150, 25)
        Me.ButtonBrowseCostingSpreadsheet.TabIndex = 2
        Me.ButtonBrowseCostingSpreadsheet.Text = "Browse"
        Me.ButtonBrowseCostingSpreadsheet.UseVisualStyleBackColor = False
        '
        'ButtonBrowseExportTemplate
        '
        Me.ButtonBrowseExportTemplate.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonBrowseExportTemplate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonBrowseExportTemplate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonBrowseExportTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBrowseExportTemplate.Location = New System.Drawing.Point(182, 54)
        Me.ButtonBrowseExportTemplate.Name = "ButtonBrowseExportTemplate"
        Me.ButtonBrowseExportTemplate.Size = New System.Drawing.Size(150, 25)
        Me.ButtonBrowseExportTemplate.TabIndex = 4
        Me.ButtonBrowseExportTemplate.Text = "Browse"
        Me.ButtonBrowseExportTemplate.UseVisualStyleBackColor = False
        '
        'LabelExportTemplate
        '
        Me.LabelExportTemplate.AutoSize = True
        Me.LabelExportTemplate.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelExportTemplate.Location = New System.Drawing.Point(20, 88)
        Me.LabelExportTemplate.Name = "LabelExportTemplate"
        Me.LabelExportTemplate.Size = New System.Drawing.Size(134, 14)
        Me.LabelExportTemplate.TabIndex = 5
        Me.LabelExportTemplate.Text = "Export Template Name"
        '
        'LabelExportTemplateStartCell
        '
        Me.LabelExportTemplateStartCell.AutoSize = True
        Me.LabelExportTemplateStartCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelExportTemplateStartCell.Location = New System.Drawing.Point(179, 88)
        Me.LabelExportTemplateStartCell.Name = "LabelExportTemplateStartCell"
        Me.LabelExportTemplateStartCell.Size = New System.Drawing.Size(56, 14)
        Me.LabelExportTemplateStartCell.TabIndex = 7
        Me.LabelExportTemplateStartCell.Text = "StartCell:"
        '
        'LabelPriceColumn
        '
        Me.LabelPriceColumn.AutoSize = True
        Me.LabelPriceColumn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPriceColumn.Location = New System.Drawing.Point(16, 104)
        Me.LabelPriceColumn.Name = "LabelPriceColumn"
        Me.LabelPriceColumn.Size = New System.Drawing.Size(81, 14)
        Me.LabelPriceColumn.TabIndex = 8
        Me.LabelPriceColumn.Text = "Price Column:"
        '
        'GroupBoxTemplate
        '
        Me.GroupBoxTemplate.Controls.Add(Me.CheckBoxIncludeTitleInfo)
        Me.GroupBoxTemplate.Controls.Add(Me.ButtonOpenTemplateSpreadsheet)
        Me.GroupBoxTemplate.Controls.Add(Me.ButtonBrowseExportTemplate)
        Me.GroupBoxTemplate.Controls.Add(Me.TextBoxExportTemplateStartCell)
        Me.GroupBoxTemplate.Controls.Add(Me.GroupBoxTemplateRadioButtons)
        Me.GroupBoxTemplate.Controls.Add(Me.LabelExportTemplate)
        Me.GroupBoxTemplate.Controls.Add(Me.LabelExportTemplateStartCell)
        Me.GroupBoxTemplate.Location = New System.Drawing.Point(12, 149)
        Me.GroupBoxTemplate.Name = "GroupBoxTemplate"
        Me.GroupBoxTemplate.Size = New System.Drawing.Size(343, 143)
        Me.GroupBoxTemplate.TabIndex = 12
        Me.GroupBoxTemplate.TabStop = False
        Me.GroupBoxTemplate.Text = "Excel Template"
        '
        'CheckBoxIncludeTitleInfo
        '
        Me.CheckBoxIncludeTitleInfo.AutoSize = True
        Me.CheckBoxIncludeTitleInfo.Location = New System.Drawing.Point(19, 114)
        Me.CheckBoxIncludeTitleInfo.Name = "CheckBoxIncludeTitleInfo"
        Me.CheckBoxIncludeTitleInfo.Size = New System.Drawing.Size(120, 18)
        Me.CheckBoxIncludeTitleInfo.TabIndex = 18
        Me.CheckBoxIncludeTitleInfo.Text = includeTitleInfoRegKey
        Me.CheckBoxIncludeTitleInfo.UseVisualStyleBackColor = True
        '
        'ButtonOpenTemplateSpreadsheet
        '
        Me.ButtonOpenTemplateSpreadsheet.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonOpenTemplateSpreadsheet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOpenTemplateSpreadsheet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOpenTemplateSpreadsheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenTemplateSpreadsheet.Location = New System.Drawing.Point(182, 23)
        Me.ButtonOpenTemplateSpreadsheet.Name = "ButtonOpenTemplateSpreadsheet"
        Me.ButtonOpenTemplateSpreadsheet.Size = New System.Drawing.Size(150, 25)
        Me.ButtonOpenTemplateSpreadsheet.TabIndex = 11
        Me.ButtonOpenTemplateSpreadsheet.Text = "Open Spreadsheet"
        Me.ButtonOpenTemplateSpreadsheet.UseVisualStyleBackColor = False
        '
        'TextBoxExportTemplateStartCell
        '
        Me.TextBoxExportTemplateStartCell.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxExportTemplateStartCell.Location = New System.Drawing.Point(274, 85)
        Me.TextBoxExportTemplateStartCell.Name = "TextBoxExportTemplateStartCell"
        Me.TextBoxExportTemplateStartCell.Size = New System.Drawing.Size(58, 22)
        Me.TextBoxExportTemplateStartCell.TabIndex = 15
        '
        'GroupBoxTemplateRadioButtons
        '
        Me.GroupBoxTemplateRadioButtons.Controls.Add(Me.RadioButtonUseTemplate)
        Me.GroupBoxTemplateRadioButtons.Controls.Add(Me.RadioButtonDontUseTemplate)
        Me.GroupBoxTemplateRadioButtons.Location = New System.Drawing.Point(6, 18)
        Me.GroupBoxTemplateRadioButtons.Name = "GroupBoxTemplateRadioButtons"
        Me.GroupBoxTemplateRadioButtons.Size = New System.Drawing.Size(170, 62)
        Me.GroupBoxTemplateRadioButtons.TabIndex = 10
        Me.GroupBoxTemplateRadioButtons.TabStop = False
        '
        'RadioButtonUseTemplate
        '
        Me.RadioButtonUseTemplate.AutoSize = True
        Me.RadioButtonUseTemplate.Location = New System.Drawing.Point(14, 39)
        Me.RadioButtonUseTemplate.Name = "RadioButtonUseTemplate"
        Me.RadioButtonUseTemplate.Size = New System.Drawing.Size(77, 18)
        Me.RadioButtonUseTemplate.TabIndex = 8
        Me.RadioButtonUseTemplate.TabStop = True
        Me.RadioButtonUseTemplate.Text = "Template"
        Me.RadioButtonUseTemplate.UseVisualStyleBackColor = True
        '
        'RadioButtonDontUseTemplate
        '
        Me.RadioButtonDontUseTemplate.AutoSize = True
        Me.RadioButtonDontUseTemplate.Location = New System.Drawing.Point(14, 12)
        Me.RadioButtonDontUseTemplate.Name = "RadioButtonDontUseTemplate"
        Me.RadioButtonDontUseTemplate.Size = New System.Drawing.Size(126, 18)
        Me.RadioButtonDontUseTemplate.TabIndex = 9
        Me.RadioButtonDontUseTemplate.TabStop = True
        Me.RadioButtonDontUseTemplate.Text = "Blank Spreadsheet"
        Me.RadioButtonDontUseTemplate.UseVisualStyleBackColor = True
        '
        'GroupBoxCosting
        '
        Me.GroupBoxCosting.Controls.Add(Me.ButtonOpenCostingSpreadsheet)
        Me.GroupBoxCosting.Controls.Add(Me.ButtonBrowseCostingSpreadsheet)
        Me.GroupBoxCosting.Controls.Add(Me.ComboBoxPropertyForCosting)
        Me.GroupBoxCosting.Controls.Add(Me.LabelCostingProperty)
        Me.GroupBoxCosting.Controls.Add(Me.TextBoxPriceColumn)
        Me.GroupBoxCosting.Controls.Add(Me.CheckBoxIncludeCostingLink)
        Me.GroupBoxCosting.Controls.Add(Me.LabelCostingSpreadsheet)
        Me.GroupBoxCosting.Controls.Add(Me.LabelPriceColumn)
        Me.GroupBoxCosting.Location = New System.Drawing.Point(12, 298)
        Me.GroupBoxCosting.Name = "GroupBoxCosting"
        Me.GroupBoxCosting.Size = New System.Drawing.Size(343, 145)
        Me.GroupBoxCosting.TabIndex = 13
        Me.GroupBoxCosting.TabStop = False
        Me.GroupBoxCosting.Text = "Costing"
        '
        'ButtonOpenCostingSpreadsheet
        '
        Me.ButtonOpenCostingSpreadsheet.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonOpenCostingSpreadsheet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonOpenCostingSpreadsheet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonOpenCostingSpreadsheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenCostingSpreadsheet.Location = New System.Drawing.Point(182, 99)
        Me.ButtonOpenCostingSpreadsheet.Name = "ButtonOpenCostingSpreadsheet"
        Me.ButtonOpenCostingSpreadsheet.Size = New System.Drawing.Size(150, 25)
        Me.ButtonOpenCostingSpreadsheet.TabIndex = 9
        Me.ButtonOpenCostingSpreadsheet.Text = "Open Spreadsheet"
        Me.ButtonOpenCostingSpreadsheet.UseVisualStyleBackColor = False
        '
        'ComboBoxPropertyForCosting
        '
        Me.ComboBoxPropertyForCosting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPropertyForCosting.FormattingEnabled = True
        Me.ComboBoxPropertyForCosting.Location = New System.Drawing.Point(182, 48)
        Me.ComboBoxPropertyForCosting.MaxDropDownItems = 100
        Me.ComboBoxPropertyForCosting.Name = "ComboBoxPropertyForCosting"
        Me.ComboBoxPropertyForCosting.Size = New System.Drawing.Size(150, 22)
        Me.ComboBoxPropertyForCosting.TabIndex = 17
        '
        'LabelCostingProperty
        '
        Me.LabelCostingProperty.AutoSize = True
        Me.LabelCostingProperty.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCostingProperty.Location = New System.Drawing.Point(17, 51)
        Me.LabelCostingProperty.Name = "LabelCostingProperty"
        Me.LabelCostingProperty.Size = New System.Drawing.Size(81, 14)
        Me.LabelCostingProperty.TabIndex = 17
        Me.LabelCostingProperty.Text = "For iProperty:"
        '
        'TextBoxPriceColumn
        '
        Me.TextBoxPriceColumn.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxPriceColumn.Location = New System.Drawing.Point(118, 100)
        Me.TextBoxPriceColumn.Name = "TextBoxPriceColumn"
        Me.TextBoxPriceColumn.Size = New System.Drawing.Size(58, 22)
        Me.TextBoxPriceColumn.TabIndex = 16
        '
        'ButtonExport
        '
        Me.ButtonExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonExport.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonExport.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonExport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonExport.Location = New System.Drawing.Point(24, 477)
        Me.ButtonExport.Name = "ButtonExport"
        Me.ButtonExport.Size = New System.Drawing.Size(150, 39)
        Me.ButtonExport.TabIndex = 9
        Me.ButtonExport.Text = "Export"
        Me.ButtonExport.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Location = New System.Drawing.Point(195, 477)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(149, 39)
        Me.ButtonCancel.TabIndex = 14
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'GroupBoxBOMLayout
        '
        Me.GroupBoxBOMLayout.Controls.Add(Me.Label1)
        Me.GroupBoxBOMLayout.Controls.Add(Me.ButtonBOMCustomizationPick)
        Me.GroupBoxBOMLayout.Controls.Add(Me.LabelSelectedBOMCustomization)
        Me.GroupBoxBOMLayout.Controls.Add(Me.RadioButtonPartsOnly)
        Me.GroupBoxBOMLayout.Controls.Add(Me.RadioButtonStructured)
        Me.GroupBoxBOMLayout.Location = New System.Drawing.Point(12, 27)
        Me.GroupBoxBOMLayout.Name = "GroupBoxBOMLayout"
        Me.GroupBoxBOMLayout.Size = New System.Drawing.Size(343, 111)
        Me.GroupBoxBOMLayout.TabIndex = 16
        Me.GroupBoxBOMLayout.TabStop = False
        Me.GroupBoxBOMLayout.Text = "BOM Layout"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 14)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "BOM Customization File:"
        '
        'ButtonBOMCustomizationPick
        '
        Me.ButtonBOMCustomizationPick.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonBOMCustomizationPick.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonBOMCustomizationPick.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonBOMCustomizationPick.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBOMCustomizationPick.Location = New System.Drawing.Point(182, 61)
        Me.ButtonBOMCustomizationPick.Name = "ButtonBOMCustomizationPick"
        Me.ButtonBOMCustomizationPick.Size = New System.Drawing.Size(150, 25)
        Me.ButtonBOMCustomizationPick.TabIndex = 16
        Me.ButtonBOMCustomizationPick.Text = "Browse"
        Me.ButtonBOMCustomizationPick.UseVisualStyleBackColor = False
        '
        'LabelSelectedBOMCustomization
        '
        Me.LabelSelectedBOMCustomization.AutoSize = True
        Me.LabelSelectedBOMCustomization.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSelectedBOMCustomization.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LabelSelectedBOMCustomization.Location = New System.Drawing.Point(12, 88)
        Me.LabelSelectedBOMCustomization.Name = "LabelSelectedBOMCustomization"
        Me.LabelSelectedBOMCustomization.Size = New System.Drawing.Size(36, 14)
        Me.LabelSelectedBOMCustomization.TabIndex = 18
        Me.LabelSelectedBOMCustomization.Text = "None"
        '
        'RadioButtonPartsOnly
        '
        Me.RadioButtonPartsOnly.AutoSize = True
        Me.RadioButtonPartsOnly.Location = New System.Drawing.Point(118, 21)
        Me.RadioButtonPartsOnly.Name = "RadioButtonPartsOnly"
        Me.RadioButtonPartsOnly.Size = New System.Drawing.Size(80, 18)
        Me.RadioButtonPartsOnly.TabIndex = 18
        Me.RadioButtonPartsOnly.TabStop = True
        Me.RadioButtonPartsOnly.Text = partsOnlyRegKey
        Me.RadioButtonPartsOnly.UseVisualStyleBackColor = True
        '
        'RadioButtonStructured
        '
        Me.RadioButtonStructured.AutoSize = True
        Me.RadioButtonStructured.Location = New System.Drawing.Point(20, 21)
        Me.RadioButtonStructured.Name = "RadioButtonStructured"
        Me.RadioButtonStructured.Size = New System.Drawing.Size(84, 18)
        Me.RadioButtonStructured.TabIndex = 17
        Me.RadioButtonStructured.TabStop = True
        Me.RadioButtonStructured.Text = structuredRegKey
        Me.RadioButtonStructured.UseVisualStyleBackColor = True
        '
        'CheckBoxAutoRenumberBOM
        '
        Me.CheckBoxAutoRenumberBOM.AutoSize = True
        Me.CheckBoxAutoRenumberBOM.Location = New System.Drawing.Point(24, 449)
        Me.CheckBoxAutoRenumberBOM.Name = "CheckBoxAutoRenumberBOM"
        Me.CheckBoxAutoRenumberBOM.Size = New System.Drawing.Size(142, 18)
        Me.CheckBoxAutoRenumberBOM.TabIndex = 15
        Me.CheckBoxAutoRenumberBOM.Text = autoRenumberBOMRegKey
        Me.CheckBoxAutoRenumberBOM.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        '
        'HelpInfoButton
        '
        Me.HelpInfoButton.FlatAppearance.BorderSize = 0
        Me.HelpInfoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpInfoButton.Image = My.Resources.Resources._16x16QuestionMark
        Me.HelpInfoButton.Location = New System.Drawing.Point(336, 6)
        Me.HelpInfoButton.Name = "HelpInfoButton"
        Me.HelpInfoButton.Size = New System.Drawing.Size(27, 23)
        Me.HelpInfoButton.TabIndex = 38
        Me.HelpInfoButton.TabStop = False
        Me.HelpInfoButton.UseVisualStyleBackColor = True
        '
        'ExportBOMOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(367, 528)
        Me.Controls.Add(Me.HelpInfoButton)
        Me.Controls.Add(Me.CheckBoxAutoRenumberBOM)
        Me.Controls.Add(Me.GroupBoxBOMLayout)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonExport)
        Me.Controls.Add(Me.GroupBoxCosting)
        Me.Controls.Add(Me.GroupBoxTemplate)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportBOMOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fenravia BOM Export"
        Me.GroupBoxTemplate.ResumeLayout(False)
        Me.GroupBoxTemplate.PerformLayout()
        Me.GroupBoxTemplateRadioButtons.ResumeLayout(False)
        Me.GroupBoxTemplateRadioButtons.PerformLayout()
        Me.GroupBoxCosting.ResumeLayout(False)
        Me.GroupBoxCosting.PerformLayout()
        Me.GroupBoxBOMLayout.ResumeLayout(False)
        Me.GroupBoxBOMLayout.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelCostingSpreadsheet As Label
    Friend WithEvents CheckBoxIncludeCostingLink As CheckBox
    Friend WithEvents ButtonBrowseCostingSpreadsheet As Button
    Friend WithEvents ButtonBrowseExportTemplate As Button
    Friend WithEvents LabelExportTemplate As Label
    Friend WithEvents LabelExportTemplateStartCell As Label
    Friend WithEvents LabelPriceColumn As Label
    Friend WithEvents GroupBoxTemplate As GroupBox
    Friend WithEvents GroupBoxCosting As GroupBox
    Friend WithEvents ButtonExport As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents RadioButtonDontUseTemplate As RadioButton
    Friend WithEvents RadioButtonUseTemplate As RadioButton
    Friend WithEvents GroupBoxTemplateRadioButtons As GroupBox
    Friend WithEvents ButtonOpenTemplateSpreadsheet As Button
    Friend WithEvents ButtonOpenCostingSpreadsheet As Button
    Friend WithEvents TextBoxExportTemplateStartCell As TextBox
    Friend WithEvents TextBoxPriceColumn As TextBox
    Friend WithEvents GroupBoxBOMLayout As GroupBox
    Friend WithEvents RadioButtonPartsOnly As RadioButton
    Friend WithEvents RadioButtonStructured As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonBOMCustomizationPick As Button
    Friend WithEvents LabelSelectedBOMCustomization As Label
    Friend WithEvents CheckBoxAutoRenumberBOM As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents LabelCostingProperty As Label
    Friend WithEvents ComboBoxPropertyForCosting As ComboBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents CheckBoxIncludeTitleInfo As CheckBox
    Friend WithEvents HelpInfoButton As Button
End Class
