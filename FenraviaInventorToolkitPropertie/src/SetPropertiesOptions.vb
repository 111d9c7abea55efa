' A Windows Forms options panel that edits the save-time property settings held by a
' SetPropertiesCommand object. The ControlAdded handler copies that object's flags and XML path
' into the checkboxes, radio buttons and text box. SetPropertiesOptions_Set copies them back. The
' Edit button calls it first, then opens FrmMCEditPropertyDef. The file-select button fills the
' path box from an open-file dialog, seeded from the current path or the design data folder.
Imports System.IO
Imports System.ComponentModel
Imports Inventor

Partial Public Class SetPropertiesOptions

    Private m_application As Inventor.Application
    ''' <summary>
    ''' Active project's design data folder, used as the dialog's fallback directory and as the
    ''' folder of the default XML file.
    ''' </summary>
    Private appDir As String
    ''' <summary>
    ''' Passed unchanged to FrmMCEditPropertyDef.
    ''' </summary>
    Private regPrefix As String

    ''' <summary>
    ''' oMCSetproperties is assigned before InitializeComponent, because adding controls there
    ''' raises ControlAdded, which reads it.
    ''' </summary>
    Public Sub New(ByVal mcsetproperties As SetPropertiesCommand, ByVal InventorApplication As Inventor.Application, ByVal regarea As String)

        ' Get a reference to the environment.
        oMCSetproperties = mcsetproperties
        m_application = InventorApplication
        ' Read once here, so a later change of active project is not seen by this form.
        appDir = m_application.DesignProjectManager.ActiveDesignProject.DesignDataPath
        regPrefix = regarea

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub



    ''' <summary>
    ''' Runs for each control added, so labels and checked states are rewritten every time from the
    ''' command object's current values.
    ''' </summary>
    Private Sub SetPropertiesOptions_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded

        Try
            'set dialog and control labels
            gpSetProperties.Text = "Set File Properties"
            chkSetOnSave.Text = "Set Properties on Save - All File Types"
            chkSetOnSave.Checked = oMCSetproperties.SetonSave
            chkSetonSaveipt.Text = "Set Properties on Save - ipt"
            chkSetonSaveipt.Checked = oMCSetproperties.SetonSaveipt

            chkSetonSaveiam.Text = "Set Properties on Save - iam"
            chkSetonSaveiam.Checked = oMCSetproperties.SetonSaveiam

            chkSetonSaveIDWDWG.Text = "Set Properties on Save - idw/dwg"
            chkSetonSaveIDWDWG.Checked = oMCSetproperties.SetonSaveidwdwg

            chkSetonSaveipn.Text = "Set Properties on Save - ipn"
            chkSetonSaveipn.Checked = oMCSetproperties.SetonSaveipn
            ''Set XML Definition Options
            rbPropDefXMLdesigndata.Text = "PropertyDef.XML in Design Data Folder"
            rbPropDefuserspecified.Text = "User Specified XML File"
            cmdEditXML.Text = "Edit..."
            ToolTip1.SetToolTip(cmdEditXML, "Edit Property Definition")
            ToolTip1.SetToolTip(cmdPropDefFileSelect, "Select xml File")
            ' Setting one radio button clears the other when both share a container, giving the
            ' DefaultXML choice.
            If oMCSetproperties.DefaultXML = True Then
                rbPropDefXMLdesigndata.Checked = True
            Else
                rbPropDefuserspecified.Checked = True
            End If
            ' The stored path is shown even when the design-data option is selected.
            txtPropFilePath.Text = oMCSetproperties.XmlFilePath
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' XmlFilePath is written only when the user-specified option is chosen; choosing the default
    ''' keeps the previous path stored.
    ''' </summary>
    Public Sub SetPropertiesOptions_Set()
        Try
            oMCSetproperties.SetonSave = chkSetOnSave.Checked
            oMCSetproperties.SetonSaveipt = chkSetonSaveipt.Checked
            oMCSetproperties.SetonSaveiam = chkSetonSaveiam.Checked
            oMCSetproperties.SetonSaveidwdwg = chkSetonSaveIDWDWG.Checked
            oMCSetproperties.SetonSaveipn = chkSetonSaveipn.Checked
            If rbPropDefXMLdesigndata.Checked = True Then
                oMCSetproperties.DefaultXML = True
            Else
                oMCSetproperties.DefaultXML = False
                oMCSetproperties.XmlFilePath = txtPropFilePath.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdEditXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEditXML.Click

        Try
            ' Saves the current choices first so the editor sees up-to-date settings.
            SetPropertiesOptions_Set()
            ' Always opens DefaultXmlFileName inside appDir, whichever radio button is selected.
            Dim frmMCEditPropertyDef As New FrmMCEditPropertyDef(appDir & "\" & oMCSetproperties.DefaultXmlFileName, regPrefix, m_application, oMCSetproperties)
            frmMCEditPropertyDef.ShowDialog()
            frmMCEditPropertyDef.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdPropDefFileSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPropDefFileSelect.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        OpenFileDialog1.DefaultExt = "xml"
        OpenFileDialog1.Filter = "*.xml|*.xml"
        OpenFileDialog1.FilterIndex = 0
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.Title = "Select xml File"

        Try
            ' Text that is not a valid path can make GetDirectoryName throw; the Catch then starts
            ' the dialog in appDir.
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(txtPropFilePath.Text)) Then
                OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(txtPropFilePath.Text)
            Else
                OpenFileDialog1.InitialDirectory = appDir
            End If
        Catch ex As Exception
            OpenFileDialog1.InitialDirectory = appDir
        End Try

        Try
            ' For example, an existing C:\std\props.xml is preselected; a missing file preselects
            ' DefaultXmlFileName in appDir.
            If System.IO.File.Exists(txtPropFilePath.Text) Then
                OpenFileDialog1.FileName = txtPropFilePath.Text
            Else
                OpenFileDialog1.FileName = appDir & "\" & oMCSetproperties.DefaultXmlFileName
            End If
        Catch
            OpenFileDialog1.FileName = appDir & "\" & oMCSetproperties.DefaultXmlFileName
        End Try

        ' Cancel leaves the text box unchanged, and the chosen path reaches the command object
        ' only when SetPropertiesOptions_Set runs.
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            If System.IO.File.Exists(OpenFileDialog1.FileName) Then
                txtPropFilePath.Text = OpenFileDialog1.FileName
            End If
        End If
    End Sub



End Class
