<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileExportOptionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileExportOptionsForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RadioButtonAttachToInventorFile = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtMirrorFolder = New System.Windows.Forms.TextBox()
        Me.txtFixedFolder = New System.Windows.Forms.TextBox()
        Me.CheckBoxOverwriteSimilar = New System.Windows.Forms.CheckBox()
        Me.LabelMirrorFolderStructure = New System.Windows.Forms.Label()
        Me.ButtonMirrorFolderBrowse = New System.Windows.Forms.Button()
        Me.LabelFixedFolder = New System.Windows.Forms.Label()
        Me.ButtonFixedFolderBrowse = New System.Windows.Forms.Button()
        Me.RadioButtonMirrorFolder = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFixedFolder = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSameFolderAsFile = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBoxFileNameBuildFromProperties = New System.Windows.Forms.TextBox()
        Me.RadioButtonFileNameBuildFromiProperties = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFileNameRevision = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFileNameIdentical = New System.Windows.Forms.RadioButton()
        Me.CheckBoxAllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.CheckBoxRemoveLineWeights = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownVectorResolution = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxAllSheets = New System.Windows.Forms.CheckBox()
        Me.GroupBoxPDF = New System.Windows.Forms.GroupBox()
        Me.GroupBox3DPDF = New System.Windows.Forms.GroupBox()
        Me.CheckBoxExportWorkFeatures = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExportAnnotations = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAttachSTEPFile = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDownQuality = New System.Windows.Forms.NumericUpDown()
        Me.GroupBoxSTEP = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxSTEPType = New System.Windows.Forms.ComboBox()
        Me.GroupBoxSAT = New System.Windows.Forms.GroupBox()
        Me.CheckBoxExportBodyNames = New System.Windows.Forms.CheckBox()
        Me.GroupBoxDWF = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPublish3D = New System.Windows.Forms.CheckBox()
        Me.GroupBoxDWG = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonBrowseForDWGIniFile = New System.Windows.Forms.Button()
        Me.LabelDWGSpecifiedINIFile = New System.Windows.Forms.Label()
        Me.GroupBox3DDWG = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxAutoCADVersion = New System.Windows.Forms.ComboBox()
        Me.HelpPic = New System.Windows.Forms.PictureBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxNotifyUser = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExportOnSave = New System.Windows.Forms.CheckBox()
        Me.PictureBoxIAM = New System.Windows.Forms.PictureBox()
        Me.PictureBoxIPT = New System.Windows.Forms.PictureBox()
        Me.PictureBoxIDW = New System.Windows.Forms.PictureBox()
        Me.CheckBoxExportForIDW = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExportForDWG = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExportForIAM = New System.Windows.Forms.CheckBox()
        Me.PictureBoxDWG = New System.Windows.Forms.PictureBox()
        Me.CheckBoxExportForIPT = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExportForIPN = New System.Windows.Forms.CheckBox()
        Me.PictureBoxIPN = New System.Windows.Forms.PictureBox()
        Me.GroupBoxExportForFileType = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownVectorResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPDF.SuspendLayout()
        Me.GroupBox3DPDF.SuspendLayout()
        CType(Me.NumericUpDownQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSTEP.SuspendLayout()
        Me.GroupBoxSAT.SuspendLayout()
        Me.GroupBoxDWF.SuspendLayout()
        Me.GroupBoxDWG.SuspendLayout()
        Me.GroupBox3DDWG.SuspendLayout()
        CType(Me.HelpPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBoxIAM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIPT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIDW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDWG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIPN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxExportForFileType.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButtonAttachToInventorFile
        '
        Me.RadioButtonAttachToInventorFile.AutoSize = True
        Me.RadioButtonAttachToInventorFile.Location = New System.Drawing.Point(18, 21)
        Me.RadioButtonAttachToInventorFile.Name = "RadioButtonAttachToInventorFile"
        Me.RadioButtonAttachToInventorFile.Size = New System.Drawing.Size(150, 18)
        Me.RadioButtonAttachToInventorFile.TabIndex = 9
        Me.RadioButtonAttachToInventorFile.TabStop = True
        Me.RadioButtonAttachToInventorFile.Text = "Attach to Inventor File"
        Me.RadioButtonAttachToInventorFile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtMirrorFolder)
        Me.GroupBox1.Controls.Add(Me.txtFixedFolder)
        Me.GroupBox1.Controls.Add(Me.CheckBoxOverwriteSimilar)
        Me.GroupBox1.Controls.Add(Me.LabelMirrorFolderStructure)
        Me.GroupBox1.Controls.Add(Me.ButtonMirrorFolderBrowse)
        Me.GroupBox1.Controls.Add(Me.LabelFixedFolder)
        Me.GroupBox1.Controls.Add(Me.ButtonFixedFolderBrowse)
        Me.GroupBox1.Controls.Add(Me.RadioButtonMirrorFolder)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFixedFolder)
        Me.GroupBox1.Controls.Add(Me.RadioButtonSameFolderAsFile)
        Me.GroupBox1.Controls.Add(Me.RadioButtonAttachToInventorFile)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 89)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(444, 118)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export Location"
        '
        'txtMirrorFolder
        '
        Me.txtMirrorFolder.BackColor = System.Drawing.SystemColors.Control
        Me.txtMirrorFolder.Enabled = False
        Me.txtMirrorFolder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMirrorFolder.Location = New System.Drawing.Point(243, 93)
        Me.txtMirrorFolder.Name = "txtMirrorFolder"
        Me.txtMirrorFolder.Size = New System.Drawing.Size(194, 20)
        Me.txtMirrorFolder.TabIndex = 30
        Me.txtMirrorFolder.Text = "N/A"
        '
        'txtFixedFolder
        '
        Me.txtFixedFolder.BackColor = System.Drawing.SystemColors.Control
        Me.txtFixedFolder.Enabled = False
        Me.txtFixedFolder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFixedFolder.Location = New System.Drawing.Point(243, 70)
        Me.txtFixedFolder.Name = "txtFixedFolder"
        Me.txtFixedFolder.Size = New System.Drawing.Size(194, 20)
        Me.txtFixedFolder.TabIndex = 30
        Me.txtFixedFolder.Text = "N/A"
        '
        'CheckBoxOverwriteSimilar
        '
        Me.CheckBoxOverwriteSimilar.AutoSize = True
        Me.CheckBoxOverwriteSimilar.Location = New System.Drawing.Point(217, 21)
        Me.CheckBoxOverwriteSimilar.Name = "CheckBoxOverwriteSimilar"
        Me.CheckBoxOverwriteSimilar.Size = New System.Drawing.Size(117, 18)
        Me.CheckBoxOverwriteSimilar.TabIndex = 29
        Me.CheckBoxOverwriteSimilar.Text = "Overwrite Similar"
        Me.CheckBoxOverwriteSimilar.UseVisualStyleBackColor = True
        '
        'LabelMirrorFolderStructure
        '
        Me.LabelMirrorFolderStructure.AutoSize = True
        Me.LabelMirrorFolderStructure.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMirrorFolderStructure.Location = New System.Drawing.Point(243, 95)
        Me.LabelMirrorFolderStructure.Name = "LabelMirrorFolderStructure"
        Me.LabelMirrorFolderStructure.Size = New System.Drawing.Size(25, 13)
        Me.LabelMirrorFolderStructure.TabIndex = 29
        Me.LabelMirrorFolderStructure.Text = "N/A"
        Me.LabelMirrorFolderStructure.Visible = False
        '
        'ButtonMirrorFolderBrowse
        '
        Me.ButtonMirrorFolderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMirrorFolderBrowse.Location = New System.Drawing.Point(207, 91)
        Me.ButtonMirrorFolderBrowse.Name = "ButtonMirrorFolderBrowse"
        Me.ButtonMirrorFolderBrowse.Size = New System.Drawing.Size(30, 23)
        Me.ButtonMirrorFolderBrowse.TabIndex = 28
        Me.ButtonMirrorFolderBrowse.Text = "..."
        Me.ButtonMirrorFolderBrowse.UseVisualStyleBackColor = True
        '
        'LabelFixedFolder
        '
        Me.LabelFixedFolder.AutoSize = True
        Me.LabelFixedFolder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFixedFolder.Location = New System.Drawing.Point(243, 71)
        Me.LabelFixedFolder.Name = "LabelFixedFolder"
        Me.LabelFixedFolder.Size = New System.Drawing.Size(25, 13)
        Me.LabelFixedFolder.TabIndex = 27
        Me.LabelFixedFolder.Text = "N/A"
        Me.LabelFixedFolder.Visible = False
        '
        'ButtonFixedFolderBrowse
        '
        Me.ButtonFixedFolderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonFixedFolderBrowse.Location = New System.Drawing.Point(207, 67)
        Me.ButtonFixedFolderBrowse.Name = "ButtonFixedFolderBrowse"
        Me.ButtonFixedFolderBrowse.Size = New System.Drawing.Size(30, 23)
        Me.ButtonFixedFolderBrowse.TabIndex = 3
        Me.ButtonFixedFolderBrowse.Text = "..."
        Me.ButtonFixedFolderBrowse.UseVisualStyleBackColor = True
        '
        'RadioButtonMirrorFolder
        '
        Me.RadioButtonMirrorFolder.AutoSize = True
        Me.RadioButtonMirrorFolder.Location = New System.Drawing.Point(18, 93)
        Me.RadioButtonMirrorFolder.Name = "RadioButtonMirrorFolder"
        Me.RadioButtonMirrorFolder.Size = New System.Drawing.Size(191, 18)
        Me.RadioButtonMirrorFolder.TabIndex = 12
        Me.RadioButtonMirrorFolder.TabStop = True
        Me.RadioButtonMirrorFolder.Text = "Mirror Project Folder Structure"
        Me.RadioButtonMirrorFolder.UseVisualStyleBackColor = True
        '
        'RadioButtonFixedFolder
        '
        Me.RadioButtonFixedFolder.AutoSize = True
        Me.RadioButtonFixedFolder.Location = New System.Drawing.Point(18, 69)
        Me.RadioButtonFixedFolder.Name = "RadioButtonFixedFolder"
        Me.RadioButtonFixedFolder.Size = New System.Drawing.Size(90, 18)
        Me.RadioButtonFixedFolder.TabIndex = 11
        Me.RadioButtonFixedFolder.TabStop = True
        Me.RadioButtonFixedFolder.Text = "Fixed Folder"
        Me.RadioButtonFixedFolder.UseVisualStyleBackColor = True
        '
        'RadioButtonSameFolderAsFile
        '
        Me.RadioButtonSameFolderAsFile.AutoSize = True
        Me.RadioButtonSameFolderAsFile.Location = New System.Drawing.Point(18, 45)
        Me.RadioButtonSameFolderAsFile.Name = "RadioButtonSameFolderAsFile"
        Me.RadioButtonSameFolderAsFile.Size = New System.Drawing.Size(179, 18)
        Me.RadioButtonSameFolderAsFile.TabIndex = 10
        Me.RadioButtonSameFolderAsFile.TabStop = True
        Me.RadioButtonSameFolderAsFile.Text = "Same Folder as Inventor File"
        Me.RadioButtonSameFolderAsFile.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxFileNameBuildFromProperties)
        Me.GroupBox2.Controls.Add(Me.RadioButtonFileNameBuildFromiProperties)
        Me.GroupBox2.Controls.Add(Me.RadioButtonFileNameRevision)
        Me.GroupBox2.Controls.Add(Me.RadioButtonFileNameIdentical)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 213)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 127)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "File Name"
        '
        'TextBoxFileNameBuildFromProperties
        '
        Me.TextBoxFileNameBuildFromProperties.Location = New System.Drawing.Point(18, 93)
        Me.TextBoxFileNameBuildFromProperties.MaxLength = 80
        Me.TextBoxFileNameBuildFromProperties.Name = "TextBoxFileNameBuildFromProperties"
        Me.TextBoxFileNameBuildFromProperties.Size = New System.Drawing.Size(405, 22)
        Me.TextBoxFileNameBuildFromProperties.TabIndex = 14
        '
        'RadioButtonFileNameBuildFromiProperties
        '
        Me.RadioButtonFileNameBuildFromiProperties.AutoSize = True
        Me.RadioButtonFileNameBuildFromiProperties.Location = New System.Drawing.Point(18, 69)
        Me.RadioButtonFileNameBuildFromiProperties.Name = "RadioButtonFileNameBuildFromiProperties"
        Me.RadioButtonFileNameBuildFromiProperties.Size = New System.Drawing.Size(140, 18)
        Me.RadioButtonFileNameBuildFromiProperties.TabIndex = 11
        Me.RadioButtonFileNameBuildFromiProperties.TabStop = True
        Me.RadioButtonFileNameBuildFromiProperties.Text = "Build from iProperties"
        Me.RadioButtonFileNameBuildFromiProperties.UseVisualStyleBackColor = True
        '
        'RadioButtonFileNameRevision
        '
        Me.RadioButtonFileNameRevision.AutoSize = True
        Me.RadioButtonFileNameRevision.Location = New System.Drawing.Point(18, 45)
        Me.RadioButtonFileNameRevision.Name = "RadioButtonFileNameRevision"
        Me.RadioButtonFileNameRevision.Size = New System.Drawing.Size(201, 18)
        Me.RadioButtonFileNameRevision.TabIndex = 10
        Me.RadioButtonFileNameRevision.TabStop = True
        Me.RadioButtonFileNameRevision.Text = "Same as Inventor File + Revision"
        Me.RadioButtonFileNameRevision.UseVisualStyleBackColor = True
        '
        'RadioButtonFileNameIdentical
        '
        Me.RadioButtonFileNameIdentical.AutoSize = True
        Me.RadioButtonFileNameIdentical.Location = New System.Drawing.Point(18, 21)
        Me.RadioButtonFileNameIdentical.Name = "RadioButtonFileNameIdentical"
        Me.RadioButtonFileNameIdentical.Size = New System.Drawing.Size(142, 18)
        Me.RadioButtonFileNameIdentical.TabIndex = 9
        Me.RadioButtonFileNameIdentical.TabStop = True
        Me.RadioButtonFileNameIdentical.Text = "Same as Inventor File"
        Me.RadioButtonFileNameIdentical.UseVisualStyleBackColor = True
        '
        'CheckBoxAllColorsAsBlack
        '
        Me.CheckBoxAllColorsAsBlack.AutoSize = True
        Me.CheckBoxAllColorsAsBlack.Location = New System.Drawing.Point(18, 22)
        Me.CheckBoxAllColorsAsBlack.Name = "CheckBoxAllColorsAsBlack"
        Me.CheckBoxAllColorsAsBlack.Size = New System.Drawing.Size(129, 18)
        Me.CheckBoxAllColorsAsBlack.TabIndex = 14
        Me.CheckBoxAllColorsAsBlack.Text = "All Colours As Black"
        Me.CheckBoxAllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'CheckBoxRemoveLineWeights
        '
        Me.CheckBoxRemoveLineWeights.AutoSize = True
        Me.CheckBoxRemoveLineWeights.Location = New System.Drawing.Point(18, 48)
        Me.CheckBoxRemoveLineWeights.Name = "CheckBoxRemoveLineWeights"
        Me.CheckBoxRemoveLineWeights.Size = New System.Drawing.Size(145, 18)
        Me.CheckBoxRemoveLineWeights.TabIndex = 15
        Me.CheckBoxRemoveLineWeights.Text = "Remove Line Weights"
        Me.CheckBoxRemoveLineWeights.UseVisualStyleBackColor = True
        '
        'NumericUpDownVectorResolution
        '
        Me.NumericUpDownVectorResolution.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownVectorResolution.Location = New System.Drawing.Point(19, 74)
        Me.NumericUpDownVectorResolution.Maximum = New Decimal(New Integer() {4800, 0, 0, 0})
        Me.NumericUpDownVectorResolution.Minimum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.NumericUpDownVectorResolution.Name = "NumericUpDownVectorResolution"
        Me.NumericUpDownVectorResolution.Size = New System.Drawing.Size(50, 22)
        Me.NumericUpDownVectorResolution.TabIndex = 16
        Me.NumericUpDownVectorResolution.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(75, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 14)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "VectorResolution"
        '
        'CheckBoxAllSheets
        '
        Me.CheckBoxAllSheets.AutoSize = True
        Me.CheckBoxAllSheets.Location = New System.Drawing.Point(19, 107)
        Me.CheckBoxAllSheets.Name = "CheckBoxAllSheets"
        Me.CheckBoxAllSheets.Size = New System.Drawing.Size(80, 18)
        Me.CheckBoxAllSheets.TabIndex = 18
        Me.CheckBoxAllSheets.Text = "All Sheets"
        Me.CheckBoxAllSheets.UseVisualStyleBackColor = True
        '
        'GroupBoxPDF
        '
        Me.GroupBoxPDF.Controls.Add(Me.CheckBoxAllColorsAsBlack)
        Me.GroupBoxPDF.Controls.Add(Me.CheckBoxAllSheets)
        Me.GroupBoxPDF.Controls.Add(Me.CheckBoxRemoveLineWeights)
        Me.GroupBoxPDF.Controls.Add(Me.Label1)
        Me.GroupBoxPDF.Controls.Add(Me.NumericUpDownVectorResolution)
        Me.GroupBoxPDF.Location = New System.Drawing.Point(12, 345)
        Me.GroupBoxPDF.Name = "GroupBoxPDF"
        Me.GroupBoxPDF.Size = New System.Drawing.Size(444, 131)
        Me.GroupBoxPDF.TabIndex = 19
        Me.GroupBoxPDF.TabStop = False
        Me.GroupBoxPDF.Text = "PDF Specific Options"
        '
        'GroupBox3DPDF
        '
        Me.GroupBox3DPDF.Controls.Add(Me.CheckBoxExportWorkFeatures)
        Me.GroupBox3DPDF.Controls.Add(Me.CheckBoxExportAnnotations)
        Me.GroupBox3DPDF.Controls.Add(Me.CheckBoxAttachSTEPFile)
        Me.GroupBox3DPDF.Controls.Add(Me.Label2)
        Me.GroupBox3DPDF.Controls.Add(Me.NumericUpDownQuality)
        Me.GroupBox3DPDF.Location = New System.Drawing.Point(12, 345)
        Me.GroupBox3DPDF.Name = "GroupBox3DPDF"
        Me.GroupBox3DPDF.Size = New System.Drawing.Size(444, 131)
        Me.GroupBox3DPDF.TabIndex = 21
        Me.GroupBox3DPDF.TabStop = False
        Me.GroupBox3DPDF.Text = "3D PDF Specific Options"
        '
        'CheckBoxExportWorkFeatures
        '
        Me.CheckBoxExportWorkFeatures.AutoSize = True
        Me.CheckBoxExportWorkFeatures.Location = New System.Drawing.Point(19, 97)
        Me.CheckBoxExportWorkFeatures.Name = "CheckBoxExportWorkFeatures"
        Me.CheckBoxExportWorkFeatures.Size = New System.Drawing.Size(146, 18)
        Me.CheckBoxExportWorkFeatures.TabIndex = 25
        Me.CheckBoxExportWorkFeatures.Text = "Export Work Features"
        Me.CheckBoxExportWorkFeatures.UseVisualStyleBackColor = True
        '
        'CheckBoxExportAnnotations
        '
        Me.CheckBoxExportAnnotations.AutoSize = True
        Me.CheckBoxExportAnnotations.Location = New System.Drawing.Point(19, 73)
        Me.CheckBoxExportAnnotations.Name = "CheckBoxExportAnnotations"
        Me.CheckBoxExportAnnotations.Size = New System.Drawing.Size(132, 18)
        Me.CheckBoxExportAnnotations.TabIndex = 24
        Me.CheckBoxExportAnnotations.Text = "Export Annotations"
        Me.CheckBoxExportAnnotations.UseVisualStyleBackColor = True
        '
        'CheckBoxAttachSTEPFile
        '
        Me.CheckBoxAttachSTEPFile.AutoSize = True
        Me.CheckBoxAttachSTEPFile.Location = New System.Drawing.Point(19, 49)
        Me.CheckBoxAttachSTEPFile.Name = "CheckBoxAttachSTEPFile"
        Me.CheckBoxAttachSTEPFile.Size = New System.Drawing.Size(117, 18)
        Me.CheckBoxAttachSTEPFile.TabIndex = 23
        Me.CheckBoxAttachSTEPFile.Text = "Attach STEP File"
        Me.CheckBoxAttachSTEPFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 14)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Quality"
        '
        'NumericUpDownQuality
        '
        Me.NumericUpDownQuality.Location = New System.Drawing.Point(18, 21)
        Me.NumericUpDownQuality.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDownQuality.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownQuality.Name = "NumericUpDownQuality"
        Me.NumericUpDownQuality.Size = New System.Drawing.Size(37, 22)
        Me.NumericUpDownQuality.TabIndex = 21
        Me.NumericUpDownQuality.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBoxSTEP
        '
        Me.GroupBoxSTEP.Controls.Add(Me.Label3)
        Me.GroupBoxSTEP.Controls.Add(Me.ComboBoxSTEPType)
        Me.GroupBoxSTEP.Location = New System.Drawing.Point(12, 345)
        Me.GroupBoxSTEP.Name = "GroupBoxSTEP"
        Me.GroupBoxSTEP.Size = New System.Drawing.Size(444, 131)
        Me.GroupBoxSTEP.TabIndex = 26
        Me.GroupBoxSTEP.TabStop = False
        Me.GroupBoxSTEP.Text = "STEP File Specific Options"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(153, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 14)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "STEP file type"
        '
        'ComboBoxSTEPType
        '
        Me.ComboBoxSTEPType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSTEPType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxSTEPType.FormattingEnabled = True
        Me.ComboBoxSTEPType.Location = New System.Drawing.Point(18, 24)
        Me.ComboBoxSTEPType.Name = "ComboBoxSTEPType"
        Me.ComboBoxSTEPType.Size = New System.Drawing.Size(121, 22)
        Me.ComboBoxSTEPType.TabIndex = 0
        '
        'GroupBoxSAT
        '
        Me.GroupBoxSAT.Controls.Add(Me.CheckBoxExportBodyNames)
        Me.GroupBoxSAT.Location = New System.Drawing.Point(12, 345)
        Me.GroupBoxSAT.Name = "GroupBoxSAT"
        Me.GroupBoxSAT.Size = New System.Drawing.Size(444, 131)
        Me.GroupBoxSAT.TabIndex = 22
        Me.GroupBoxSAT.TabStop = False
        Me.GroupBoxSAT.Text = "SAT Export Specific Options"
        '
        'CheckBoxExportBodyNames
        '
        Me.CheckBoxExportBodyNames.AutoSize = True
        Me.CheckBoxExportBodyNames.Location = New System.Drawing.Point(17, 27)
        Me.CheckBoxExportBodyNames.Name = "CheckBoxExportBodyNames"
        Me.CheckBoxExportBodyNames.Size = New System.Drawing.Size(133, 18)
        Me.CheckBoxExportBodyNames.TabIndex = 24
        Me.CheckBoxExportBodyNames.Text = "Export Body Names"
        Me.CheckBoxExportBodyNames.UseVisualStyleBackColor = True
        '
        'GroupBoxDWF
        '
        Me.GroupBoxDWF.Controls.Add(Me.CheckBoxPublish3D)
        Me.GroupBoxDWF.Location = New System.Drawing.Point(12, 346)
        Me.GroupBoxDWF.Name = "GroupBoxDWF"
        Me.GroupBoxDWF.Size = New System.Drawing.Size(444, 131)
        Me.GroupBoxDWF.TabIndex = 23
        Me.GroupBoxDWF.TabStop = False
        Me.GroupBoxDWF.Text = "DWF Export Specific Options"
        '
        'CheckBoxPublish3D
        '
        Me.CheckBoxPublish3D.AutoSize = True
        Me.CheckBoxPublish3D.Location = New System.Drawing.Point(18, 26)
        Me.CheckBoxPublish3D.Name = "CheckBoxPublish3D"
        Me.CheckBoxPublish3D.Size = New System.Drawing.Size(180, 18)
        Me.CheckBoxPublish3D.TabIndex = 0
        Me.CheckBoxPublish3D.Text = "Include Model With Drawing"
        Me.CheckBoxPublish3D.UseVisualStyleBackColor = True
        '
        'GroupBoxDWG
        '
        Me.GroupBoxDWG.Controls.Add(Me.Label4)
        Me.GroupBoxDWG.Controls.Add(Me.ButtonBrowseForDWGIniFile)
        Me.GroupBoxDWG.Controls.Add(Me.LabelDWGSpecifiedINIFile)
        Me.GroupBoxDWG.Location = New System.Drawing.Point(12, 345)
        Me.GroupBoxDWG.Name = "GroupBoxDWG"
        Me.GroupBoxDWG.Size = New System.Drawing.Size(444, 131)
        Me.GroupBoxDWG.TabIndex = 23
        Me.GroupBoxDWG.TabStop = False
        Me.GroupBoxDWG.Text = "DWG/DXF Export Specific Options"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 14)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Configuration (.ini) File"
        '
        'ButtonBrowseForDWGIniFile
        '
        Me.ButtonBrowseForDWGIniFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBrowseForDWGIniFile.Location = New System.Drawing.Point(146, 21)
        Me.ButtonBrowseForDWGIniFile.Name = "ButtonBrowseForDWGIniFile"
        Me.ButtonBrowseForDWGIniFile.Size = New System.Drawing.Size(30, 23)
        Me.ButtonBrowseForDWGIniFile.TabIndex = 1
        Me.ButtonBrowseForDWGIniFile.Text = "..."
        Me.ButtonBrowseForDWGIniFile.UseVisualStyleBackColor = True
        '
        'LabelDWGSpecifiedINIFile
        '
        Me.LabelDWGSpecifiedINIFile.AutoSize = True
        Me.LabelDWGSpecifiedINIFile.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDWGSpecifiedINIFile.Location = New System.Drawing.Point(6, 53)
        Me.LabelDWGSpecifiedINIFile.Name = "LabelDWGSpecifiedINIFile"
        Me.LabelDWGSpecifiedINIFile.Size = New System.Drawing.Size(94, 14)
        Me.LabelDWGSpecifiedINIFile.TabIndex = 0
        Me.LabelDWGSpecifiedINIFile.Text = "Specified Ini File"
        '
        'GroupBox3DDWG
        '
        Me.GroupBox3DDWG.Controls.Add(Me.Label5)
        Me.GroupBox3DDWG.Controls.Add(Me.ComboBoxAutoCADVersion)
        Me.GroupBox3DDWG.Location = New System.Drawing.Point(12, 345)
        Me.GroupBox3DDWG.Name = "GroupBox3DDWG"
        Me.GroupBox3DDWG.Size = New System.Drawing.Size(444, 131)
        Me.GroupBox3DDWG.TabIndex = 24
        Me.GroupBox3DDWG.TabStop = False
        Me.GroupBox3DDWG.Text = "3D DWG Export Specific Options"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(108, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 14)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "AutoCAD Version"
        '
        'ComboBoxAutoCADVersion
        '
        Me.ComboBoxAutoCADVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAutoCADVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxAutoCADVersion.FormattingEnabled = True
        Me.ComboBoxAutoCADVersion.Location = New System.Drawing.Point(14, 24)
        Me.ComboBoxAutoCADVersion.Name = "ComboBoxAutoCADVersion"
        Me.ComboBoxAutoCADVersion.Size = New System.Drawing.Size(83, 22)
        Me.ComboBoxAutoCADVersion.TabIndex = 0
        '
        'HelpPic
        '
        Me.HelpPic.Image = CType(resources.GetObject("HelpPic.Image"), System.Drawing.Image)
        Me.HelpPic.Location = New System.Drawing.Point(12, 522)
        Me.HelpPic.Name = "HelpPic"
        Me.HelpPic.Size = New System.Drawing.Size(19, 18)
        Me.HelpPic.TabIndex = 8
        Me.HelpPic.TabStop = False
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.Location = New System.Drawing.Point(278, 518)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(87, 25)
        Me.ButtonSave.TabIndex = 27
        Me.ButtonSave.Text = "&OK"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(369, 518)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(87, 25)
        Me.ButtonCancel.TabIndex = 28
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxNotifyUser)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 476)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(444, 36)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        '
        'CheckBoxNotifyUser
        '
        Me.CheckBoxNotifyUser.AutoSize = True
        Me.CheckBoxNotifyUser.Location = New System.Drawing.Point(18, 11)
        Me.CheckBoxNotifyUser.Name = "CheckBoxNotifyUser"
        Me.CheckBoxNotifyUser.Size = New System.Drawing.Size(297, 18)
        Me.CheckBoxNotifyUser.TabIndex = 33
        Me.CheckBoxNotifyUser.Text = "&Notify User After Export (manual command only) "
        Me.CheckBoxNotifyUser.UseVisualStyleBackColor = True
        '
        'CheckBoxExportOnSave
        '
        Me.CheckBoxExportOnSave.AutoSize = True
        Me.CheckBoxExportOnSave.Location = New System.Drawing.Point(193, 0)
        Me.CheckBoxExportOnSave.Name = "CheckBoxExportOnSave"
        Me.CheckBoxExportOnSave.Size = New System.Drawing.Size(141, 18)
        Me.CheckBoxExportOnSave.TabIndex = 33
        Me.CheckBoxExportOnSave.Text = "&Auto Export on Save"
        Me.CheckBoxExportOnSave.UseVisualStyleBackColor = True
        Me.CheckBoxExportOnSave.Visible = False
        '
        'PictureBoxIAM
        '
        Me.PictureBoxIAM.Image = Global.Fenravia.InventorToolkit.Export.My.Resources.Resources.IAMLarge
        Me.PictureBoxIAM.Location = New System.Drawing.Point(103, 22)
        Me.PictureBoxIAM.Name = "PictureBoxIAM"
        Me.PictureBoxIAM.Size = New System.Drawing.Size(36, 33)
        Me.PictureBoxIAM.TabIndex = 26
        Me.PictureBoxIAM.TabStop = False
        '
        'PictureBoxIPT
        '
        Me.PictureBoxIPT.Image = Global.Fenravia.InventorToolkit.Export.My.Resources.Resources.IPTLarge
        Me.PictureBoxIPT.Location = New System.Drawing.Point(39, 22)
        Me.PictureBoxIPT.Name = "PictureBoxIPT"
        Me.PictureBoxIPT.Size = New System.Drawing.Size(34, 33)
        Me.PictureBoxIPT.TabIndex = 25
        Me.PictureBoxIPT.TabStop = False
        '
        'PictureBoxIDW
        '
        Me.PictureBoxIDW.Image = Global.Fenravia.InventorToolkit.Export.My.Resources.Resources.IDWLarge
        Me.PictureBoxIDW.Location = New System.Drawing.Point(165, 24)
        Me.PictureBoxIDW.Name = "PictureBoxIDW"
        Me.PictureBoxIDW.Size = New System.Drawing.Size(36, 33)
        Me.PictureBoxIDW.TabIndex = 27
        Me.PictureBoxIDW.TabStop = False
        '
        'CheckBoxExportForIDW
        '
        Me.CheckBoxExportForIDW.AutoSize = True
        Me.CheckBoxExportForIDW.Location = New System.Drawing.Point(149, 24)
        Me.CheckBoxExportForIDW.Name = "CheckBoxExportForIDW"
        Me.CheckBoxExportForIDW.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxExportForIDW.TabIndex = 24
        Me.CheckBoxExportForIDW.UseVisualStyleBackColor = True
        '
        'CheckBoxExportForDWG
        '
        Me.CheckBoxExportForDWG.AutoSize = True
        Me.CheckBoxExportForDWG.Location = New System.Drawing.Point(209, 24)
        Me.CheckBoxExportForDWG.Name = "CheckBoxExportForDWG"
        Me.CheckBoxExportForDWG.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxExportForDWG.TabIndex = 28
        Me.CheckBoxExportForDWG.UseVisualStyleBackColor = True
        '
        'CheckBoxExportForIAM
        '
        Me.CheckBoxExportForIAM.AutoSize = True
        Me.CheckBoxExportForIAM.Location = New System.Drawing.Point(82, 24)
        Me.CheckBoxExportForIAM.Name = "CheckBoxExportForIAM"
        Me.CheckBoxExportForIAM.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxExportForIAM.TabIndex = 23
        Me.CheckBoxExportForIAM.UseVisualStyleBackColor = True
        '
        'PictureBoxDWG
        '
        Me.PictureBoxDWG.Image = Global.Fenravia.InventorToolkit.Export.My.Resources.Resources.DWGLarge
        Me.PictureBoxDWG.Location = New System.Drawing.Point(225, 24)
        Me.PictureBoxDWG.Name = "PictureBoxDWG"
        Me.PictureBoxDWG.Size = New System.Drawing.Size(36, 33)
        Me.PictureBoxDWG.TabIndex = 29
        Me.PictureBoxDWG.TabStop = False
        '
        'CheckBoxExportForIPT
        '
        Me.CheckBoxExportForIPT.AutoSize = True
        Me.CheckBoxExportForIPT.Location = New System.Drawing.Point(17, 24)
        Me.CheckBoxExportForIPT.Name = "CheckBoxExportForIPT"
        Me.CheckBoxExportForIPT.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxExportForIPT.TabIndex = 22
        Me.CheckBoxExportForIPT.UseVisualStyleBackColor = True
        '
        'CheckBoxExportForIPN
        '
        Me.CheckBoxExportForIPN.AutoSize = True
        Me.CheckBoxExportForIPN.Location = New System.Drawing.Point(270, 24)
        Me.CheckBoxExportForIPN.Name = "CheckBoxExportForIPN"
        Me.CheckBoxExportForIPN.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxExportForIPN.TabIndex = 30
        Me.CheckBoxExportForIPN.UseVisualStyleBackColor = True
        '
        'PictureBoxIPN
        '
        Me.PictureBoxIPN.Image = Global.Fenravia.InventorToolkit.Export.My.Resources.Resources.IPNLarge
        Me.PictureBoxIPN.Location = New System.Drawing.Point(286, 24)
        Me.PictureBoxIPN.Name = "PictureBoxIPN"
        Me.PictureBoxIPN.Size = New System.Drawing.Size(36, 33)
        Me.PictureBoxIPN.TabIndex = 31
        Me.PictureBoxIPN.TabStop = False
        '
        'GroupBoxExportForFileType
        '
        Me.GroupBoxExportForFileType.Controls.Add(Me.PictureBoxIPN)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportForIPN)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportForIPT)
        Me.GroupBoxExportForFileType.Controls.Add(Me.PictureBoxDWG)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportForIAM)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportForDWG)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportForIDW)
        Me.GroupBoxExportForFileType.Controls.Add(Me.PictureBoxIDW)
        Me.GroupBoxExportForFileType.Controls.Add(Me.PictureBoxIPT)
        Me.GroupBoxExportForFileType.Controls.Add(Me.PictureBoxIAM)
        Me.GroupBoxExportForFileType.Controls.Add(Me.CheckBoxExportOnSave)
        Me.GroupBoxExportForFileType.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxExportForFileType.Name = "GroupBoxExportForFileType"
        Me.GroupBoxExportForFileType.Size = New System.Drawing.Size(444, 71)
        Me.GroupBoxExportForFileType.TabIndex = 13
        Me.GroupBoxExportForFileType.TabStop = False
        Me.GroupBoxExportForFileType.Text = "Export On Save For File Type:"
        '
        'FileExportOptionsForm
        '
        Me.AcceptButton = Me.ButtonSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(461, 552)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.GroupBoxExportForFileType)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.HelpPic)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox3DDWG)
        Me.Controls.Add(Me.GroupBox3DPDF)
        Me.Controls.Add(Me.GroupBoxPDF)
        Me.Controls.Add(Me.GroupBoxDWG)
        Me.Controls.Add(Me.GroupBoxSTEP)
        Me.Controls.Add(Me.GroupBoxDWF)
        Me.Controls.Add(Me.GroupBoxSAT)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FileExportOptionsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto-Export Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDownVectorResolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPDF.ResumeLayout(False)
        Me.GroupBoxPDF.PerformLayout()
        Me.GroupBox3DPDF.ResumeLayout(False)
        Me.GroupBox3DPDF.PerformLayout()
        CType(Me.NumericUpDownQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSTEP.ResumeLayout(False)
        Me.GroupBoxSTEP.PerformLayout()
        Me.GroupBoxSAT.ResumeLayout(False)
        Me.GroupBoxSAT.PerformLayout()
        Me.GroupBoxDWF.ResumeLayout(False)
        Me.GroupBoxDWF.PerformLayout()
        Me.GroupBoxDWG.ResumeLayout(False)
        Me.GroupBoxDWG.PerformLayout()
        Me.GroupBox3DDWG.ResumeLayout(False)
        Me.GroupBox3DDWG.PerformLayout()
        CType(Me.HelpPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBoxIAM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIPT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIDW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDWG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIPN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxExportForFileType.ResumeLayout(False)
        Me.GroupBoxExportForFileType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HelpPic As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadioButtonAttachToInventorFile As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonMirrorFolder As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFixedFolder As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSameFolderAsFile As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonFileNameBuildFromiProperties As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFileNameRevision As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFileNameIdentical As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxFileNameBuildFromProperties As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAllColorsAsBlack As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRemoveLineWeights As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownVectorResolution As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAllSheets As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxPDF As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3DPDF As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxAttachSTEPFile As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportWorkFeatures As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportAnnotations As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSTEP As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSTEPType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxSAT As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxDWG As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonBrowseForDWGIniFile As System.Windows.Forms.Button
    Friend WithEvents LabelDWGSpecifiedINIFile As System.Windows.Forms.Label
    Friend WithEvents GroupBox3DDWG As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAutoCADVersion As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonFixedFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents LabelFixedFolder As System.Windows.Forms.Label
    Friend WithEvents LabelMirrorFolderStructure As System.Windows.Forms.Label
    Friend WithEvents ButtonMirrorFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOverwriteSimilar As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxNotifyUser As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxDWF As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxPublish3D As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportBodyNames As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportOnSave As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxIAM As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxIPT As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxIDW As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxExportForIDW As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportForDWG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportForIAM As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxDWG As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxExportForIPT As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExportForIPN As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxIPN As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxExportForFileType As System.Windows.Forms.GroupBox
    Friend WithEvents txtMirrorFolder As TextBox
    Friend WithEvents txtFixedFolder As TextBox
End Class
