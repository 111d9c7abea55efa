<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetPropertiesOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.gpSetProperties = New System.Windows.Forms.GroupBox()
        Me.cmdEditXML = New System.Windows.Forms.Button()
        Me.cmdPropDefFileSelect = New System.Windows.Forms.Button()
        Me.txtPropFilePath = New System.Windows.Forms.TextBox()
        Me.rbPropDefuserspecified = New System.Windows.Forms.RadioButton()
        Me.rbPropDefXMLdesigndata = New System.Windows.Forms.RadioButton()
        Me.chkSetonSaveipn = New System.Windows.Forms.CheckBox()
        Me.chkSetonSaveiam = New System.Windows.Forms.CheckBox()
        Me.chkSetonSaveIDWDWG = New System.Windows.Forms.CheckBox()
        Me.chkSetonSaveipt = New System.Windows.Forms.CheckBox()
        Me.chkSetOnSave = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.gpSetProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpSetProperties
        '
        Me.gpSetProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpSetProperties.Controls.Add(Me.cmdEditXML)
        Me.gpSetProperties.Controls.Add(Me.cmdPropDefFileSelect)
        Me.gpSetProperties.Controls.Add(Me.txtPropFilePath)
        Me.gpSetProperties.Controls.Add(Me.rbPropDefuserspecified)
        Me.gpSetProperties.Controls.Add(Me.rbPropDefXMLdesigndata)
        Me.gpSetProperties.Controls.Add(Me.chkSetonSaveipn)
        Me.gpSetProperties.Controls.Add(Me.chkSetonSaveiam)
        Me.gpSetProperties.Controls.Add(Me.chkSetonSaveIDWDWG)
        Me.gpSetProperties.Controls.Add(Me.chkSetonSaveipt)
        Me.gpSetProperties.Controls.Add(Me.chkSetOnSave)
        Me.gpSetProperties.Location = New System.Drawing.Point(10, 10)
        Me.gpSetProperties.Name = "gpSetProperties"
        Me.gpSetProperties.Size = New System.Drawing.Size(444, 237)
        Me.gpSetProperties.TabIndex = 14
        Me.gpSetProperties.TabStop = False
        Me.gpSetProperties.Text = "Set Properties"
        '
        'cmdEditXML
        '
        Me.cmdEditXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditXML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEditXML.Location = New System.Drawing.Point(294, 137)
        Me.cmdEditXML.Name = "cmdEditXML"
        Me.cmdEditXML.Size = New System.Drawing.Size(142, 54)
        Me.cmdEditXML.TabIndex = 19
        Me.cmdEditXML.Text = "Edit..."
        '
        'cmdPropDefFileSelect
        '
        Me.cmdPropDefFileSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPropDefFileSelect.Location = New System.Drawing.Point(397, 198)
        Me.cmdPropDefFileSelect.Name = "cmdPropDefFileSelect"
        Me.cmdPropDefFileSelect.Size = New System.Drawing.Size(39, 25)
        Me.cmdPropDefFileSelect.TabIndex = 18
        Me.cmdPropDefFileSelect.Text = "..."
        '
        'txtPropFilePath
        '
        Me.txtPropFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPropFilePath.Location = New System.Drawing.Point(11, 198)
        Me.txtPropFilePath.Name = "txtPropFilePath"
        Me.txtPropFilePath.Size = New System.Drawing.Size(377, 22)
        Me.txtPropFilePath.TabIndex = 17
        '
        'rbPropDefuserspecified
        '
        Me.rbPropDefuserspecified.Location = New System.Drawing.Point(13, 165)
        Me.rbPropDefuserspecified.Name = "rbPropDefuserspecified"
        Me.rbPropDefuserspecified.Size = New System.Drawing.Size(324, 26)
        Me.rbPropDefuserspecified.TabIndex = 16
        Me.rbPropDefuserspecified.Text = "RadioButtonchoosexml"
        '
        'rbPropDefXMLdesigndata
        '
        Me.rbPropDefXMLdesigndata.Checked = True
        Me.rbPropDefXMLdesigndata.Location = New System.Drawing.Point(13, 137)
        Me.rbPropDefXMLdesigndata.Name = "rbPropDefXMLdesigndata"
        Me.rbPropDefXMLdesigndata.Size = New System.Drawing.Size(324, 26)
        Me.rbPropDefXMLdesigndata.TabIndex = 15
        Me.rbPropDefXMLdesigndata.TabStop = True
        Me.rbPropDefXMLdesigndata.Text = "RadioButtonxmldefault"
        '
        'chkSetonSaveipn
        '
        Me.chkSetonSaveipn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetonSaveipn.Location = New System.Drawing.Point(221, 78)
        Me.chkSetonSaveipn.Name = "chkSetonSaveipn"
        Me.chkSetonSaveipn.Size = New System.Drawing.Size(217, 22)
        Me.chkSetonSaveipn.TabIndex = 14
        Me.chkSetonSaveipn.Text = "Set Properties On Save - ipn"
        '
        'chkSetonSaveiam
        '
        Me.chkSetonSaveiam.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetonSaveiam.Location = New System.Drawing.Point(13, 79)
        Me.chkSetonSaveiam.Name = "chkSetonSaveiam"
        Me.chkSetonSaveiam.Size = New System.Drawing.Size(202, 22)
        Me.chkSetonSaveiam.TabIndex = 14
        Me.chkSetonSaveiam.Text = "Set Properties On Save - iam"
        '
        'chkSetonSaveIDWDWG
        '
        Me.chkSetonSaveIDWDWG.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetonSaveIDWDWG.Location = New System.Drawing.Point(221, 50)
        Me.chkSetonSaveIDWDWG.Name = "chkSetonSaveIDWDWG"
        Me.chkSetonSaveIDWDWG.Size = New System.Drawing.Size(217, 22)
        Me.chkSetonSaveIDWDWG.TabIndex = 14
        Me.chkSetonSaveIDWDWG.Text = "Set Properties On Save - idw/dwg"
        '
        'chkSetonSaveipt
        '
        Me.chkSetonSaveipt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetonSaveipt.Location = New System.Drawing.Point(13, 50)
        Me.chkSetonSaveipt.Name = "chkSetonSaveipt"
        Me.chkSetonSaveipt.Size = New System.Drawing.Size(202, 22)
        Me.chkSetonSaveipt.TabIndex = 14
        Me.chkSetonSaveipt.Text = "Set Properties On Save - ipt"
        '
        'chkSetOnSave
        '
        Me.chkSetOnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetOnSave.Location = New System.Drawing.Point(13, 22)
        Me.chkSetOnSave.Name = "chkSetOnSave"
        Me.chkSetOnSave.Size = New System.Drawing.Size(205, 22)
        Me.chkSetOnSave.TabIndex = 14
        Me.chkSetOnSave.Text = "Set Properties On Save - All"
        '
        'SetPropertiesOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.gpSetProperties)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SetPropertiesOptions"
        Me.Size = New System.Drawing.Size(465, 250)
        Me.gpSetProperties.ResumeLayout(False)
        Me.gpSetProperties.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gpSetProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEditXML As System.Windows.Forms.Button
    Friend WithEvents cmdPropDefFileSelect As System.Windows.Forms.Button
    Friend WithEvents txtPropFilePath As System.Windows.Forms.TextBox
    Friend WithEvents rbPropDefuserspecified As System.Windows.Forms.RadioButton
    Friend WithEvents rbPropDefXMLdesigndata As System.Windows.Forms.RadioButton
    Friend WithEvents chkSetonSaveipn As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetonSaveiam As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetonSaveIDWDWG As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetonSaveipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetOnSave As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
