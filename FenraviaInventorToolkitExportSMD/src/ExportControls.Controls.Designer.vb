Partial Class ExportControls
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonExport As System.Windows.Forms.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxExportLocation As System.Windows.Forms.GroupBox
    Friend WithEvents RadioBrowseLocation As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAssemblyLocation As System.Windows.Forms.RadioButton
    Friend WithEvents LabelMainInfo As System.Windows.Forms.Label
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents RadioWorkspaceLocation As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonBuildFilename As System.Windows.Forms.Button
    Friend WithEvents ButtonViewFilename As System.Windows.Forms.Button
    Friend WithEvents ComboBoxFilenameProps As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAddProp As System.Windows.Forms.Button
    Friend WithEvents FileNameLab1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFreeText As System.Windows.Forms.TextBox
    Friend WithEvents FileNameLab3 As System.Windows.Forms.Label
    Friend WithEvents ButtonAddFreeText As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveFileNameFormat As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelFileName As System.Windows.Forms.Button
    Friend WithEvents ContextMenuFailedParts As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonLayerSettings As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Filename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Part_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Stock_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Revision_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Material As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Thickness As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QTY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSaveDXFTextFormat As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelDXFText As System.Windows.Forms.Button
    Friend WithEvents ButtonViewDXFText As System.Windows.Forms.Button
    Friend WithEvents DXFTextLab1 As System.Windows.Forms.Label
    Friend WithEvents ButtonBuildDXFText As System.Windows.Forms.Button
    Friend WithEvents ButtonAddPropDXFText As System.Windows.Forms.Button
    Friend WithEvents ComboBoxDXFTextProps As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxAddDXFText As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DXFTextLab2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTextBuilder As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFreeTextDXFText As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAddDXFNewLine As System.Windows.Forms.Button
    Friend WithEvents ButtonAddFreeTextDXFText As System.Windows.Forms.Button
    Friend WithEvents DXFTexLab3 As System.Windows.Forms.Label

End Class
