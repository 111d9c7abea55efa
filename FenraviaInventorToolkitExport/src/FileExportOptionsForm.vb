' Shows and edits the settings for one kind of automatic export of Inventor documents: which
' document types export on save, where the exported file goes, how it is named, and output options
' for PDF, STEP, body names and DWG. The caller sets the Friend properties, including the Valid
' flags for the document types on offer, before showing the form. Load copies those properties
' into the controls while Initialized is False, so the change handlers ignore those updates. Once
' Initialized is True, the handlers write each control straight back to its property. ButtonSave
' refuses to close while any checked label or the name text box is dark red; otherwise it stores
' the name pattern and returns DialogResult.OK for the caller to read the properties.
Imports Inventor
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports System.IO
Imports Fenravia.Common.NetUtils
Imports System.Text.RegularExpressions

Public Class FileExportOptionsForm

    Inherits Form

#Region "Member Variables"

    ''' <summary>
    ''' Caption for every message box the form shows. The constructor replaces this default with one
    ''' built from the tool name.
    ''' </summary>
    Private Title As String = "Fenravia Toolkit - Export Options"

    ''' <summary>
    ''' Inventor application, read only when browsing: for the active document's folder, the project
    ''' workspace and the Content Center path.
    ''' </summary>
    Private m_application As Inventor.Application
    ''' <summary>
    ''' Command that opened the form; the form calls it only to show help.
    ''' </summary>
    Private sendercommand As AutoBase
    Dim ToolName As String = ""
    ''' <summary>
    ''' Tool name with its spaces removed, computed at the start of Load because SetTooltip builds
    ''' its texts from it.
    ''' </summary>
    Dim ToolNameShort As String = ""
    ''' <summary>
    ''' False while Load pushes the stored values into the controls, so the change handlers ignore
    ''' those changes instead of writing them back. It is set True only at the end of a Load that
    ''' raised no exception.
    ''' </summary>
    Private Initialized As Boolean

    ''' <summary>
    ''' Per-type export-on-save flags. Validity copies them into the type checkboxes, and the
    ''' checkbox handlers write them back.
    ''' </summary>
    Private _AutoExportOnSave As Boolean = False
    Private _IDW As Boolean = False
    Private _DWG As Boolean = False
    Private _IPT As Boolean = False
    Private _IAM As Boolean = False
    Private _IPN As Boolean = False

    ''' <summary>
    ''' Set by the caller to say which document types can be chosen; Validity disables the matching
    ''' checkbox when a flag is False. ValidDrawing governs both IDW and DWG.
    ''' </summary>
    Private _ValidDrawing As Boolean = False
    Private _ValidAssembly As Boolean = False
    Private _ValidPart As Boolean = False
    Private _ValidPresentation As Boolean = False

    ''' <summary>
    ''' Output-location choices mirrored from the radio buttons; SameFolderAsFile starts True as the
    ''' default location.
    ''' </summary>
    Private _AttachToInventorFile As Boolean = False
    Private _SameFolderAsFile As Boolean = True

    ''' <summary>
    ''' The text "False" means the folder mode is off. Anything else means it is on: either a path,
    ''' or "True", which the radio handlers store (Boolean True converted to text) before a folder
    ''' has been chosen.
    ''' </summary>
    Private _FixedFolder As String = "False"
    Private _MirrorFolder As String = "False"

    Private _FileNameIdentical As Boolean = True
    Private _FileNameRevision As Boolean = False
    Private _FileNameBuildFromiProperties As Boolean = False
    ''' <summary>
    ''' Name pattern for the build-from-iProperties mode. "" or "False" means no pattern, which
    ''' SetFileNameBuildTextBox shows as a dark red prompt. Only ButtonSave updates this value.
    ''' </summary>
    Private _FileNameBuildFromiPropertiesValue As String = "False"

    Private _NotifyAfterExport As Boolean = False
    Private _OverwriteSimilar As Boolean = False

    ''' <summary>
    ''' Drawing output options. VectorResolution is kept as text and converted to and from the
    ''' NumericUpDown's Decimal value.
    ''' </summary>
    Private _AllColorsAsBlack As Boolean = False
    Private _RemoveLineWeights As Boolean = False
    Private _VectorResolution As String = "600"
    Private _AllSheets As Boolean = True

    Private _Quality As Integer = 4
    Private _AttachSTEPFile As Boolean = False
    Private _ExportAnnotations As Boolean = True
    Private _ExportWorkFeatures As Boolean = False

    ''' <summary>
    ''' Matched against the STEP combo box with FindString, which picks the first item that starts
    ''' with this text, ignoring case.
    ''' </summary>
    Private _STEPType As String = "AP 242"

    Private _ExportBodyNames As Boolean = False

    ''' <summary>
    ''' Chosen DWG ini file. With the empty default, File.Exists fails, so Load marks the label dark
    ''' red as *CAN'T LOCATE*, and that blocks OK while the label is enabled and visible.
    ''' </summary>
    Private _SpecifiedIniFile As String = ""
    ''' <summary>
    ''' Numeric code kept as text. Load and the combo handler map it to and from a year entry; for
    ''' example, "33" corresponds to "2018".
    ''' </summary>
    Private _AutoCADVersion As String = "33"

    Private _Publish3D As Boolean = False

#End Region

#Region "Constructor"
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '  Function:       Sub New
    '  Inputs:         App           - The inventor Application object
    '                  ToolNameInput - the name of the output your are writing. Used to poplute the form.
    '                  exportcommand - the export command that opened the form
    '  Output:
    '  Description:   Performs a menage of setup and display items on startup
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
#End Region


    ''' <summary>
    ''' Stores the application, tool name and command before InitializeComponent builds the
    ''' controls; they are used later by Load and the event handlers. ToolNameInput must not be
    ''' Nothing, because Load calls Replace on it and would fail into its error message.
    ''' </summary>
    Sub New(ByVal App As Inventor.Application, ByVal ToolNameInput As String, ByVal exportcommand As AutoBase)

        m_application = App
        ToolName = ToolNameInput
        'use the toolname to modify the basic title of the dorm
        Title = "Export " & ToolName & " Options"
        ' The Title set above is the message-box caption, e.g. "Export PDF Options" for a tool
        ' name of "PDF"; it is separate from the window text that Load sets.
        sendercommand = exportcommand
        'Form initialization creator
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' setup the current form to defaults
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileExportOptions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Any exception here skips every remaining step and leaves Initialized False, so the form
        ' still shows but none of its handlers store changes. For example, a stored
        ' VectorResolution outside the NumericUpDown's range makes the Value assignment throw.
        Try

            'the short tool name is the small one
            ToolNameShort = ToolName.Replace(" ", "")

            'modify the form base properies to set the name
            Me.Text = "Export Options: " & ToolName
            Me.GroupBoxExportForFileType.Text = "Export " & ToolName & " On Save For:"

            ' Held False through every assignment below. Each assignment raises a change handler,
            ' and the handlers return at once instead of overwriting the stored properties with
            ' half-loaded control states.
            Initialized = False
            SetTooltip()

            'checks if the drawing is an IDW or DWG and sets up the menu options accordingly. 
            Validity()

            '*****************************************************************************************************************************
            'Loading old values
            '*****************************************************************************************************************************

            'generic drawing values
            CheckBoxPublish3D.Checked = Me.Publish3D

            'PDF values
            NumericUpDownQuality.Value = Me.Quality
            CheckBoxAttachSTEPFile.Checked = Me.AttachSTEPFile
            CheckBoxExportAnnotations.Checked = Me.ExportAnnotations
            CheckBoxExportWorkFeatures.Checked = Me.ExportWorkFeatures

            CheckBoxAllColorsAsBlack.Checked = Me.AllColorsAsBlack
            CheckBoxRemoveLineWeights.Checked = Me.RemoveLineWeights
            ' VectorResolution is text; assigning it to Value converts it to Decimal, and a value
            ' outside the control's Minimum to Maximum range throws, ending the load here.
            NumericUpDownVectorResolution.Value = Me.VectorResolution
            CheckBoxAllSheets.Checked = Me.AllSheets

            'STEP values
            Dim index As Integer = ComboBoxSTEPType.FindString(Me.STEPType)
            ' FindString returns -1 when no item starts with STEPType, and SelectedIndex -1 leaves
            ' the combo box with nothing selected.
            ComboBoxSTEPType.SelectedIndex = index

            'Sat values
            CheckBoxExportBodyNames.Checked = Me.ExportBodyNames

            'DWG values

            If System.IO.File.Exists(Me.SpecifiedIniFile) Then
                ' Long paths are shortened to 50 characters for the label (first 10 characters,
                ' ten dots, last 30), while the tooltip keeps the full path.
                Me.LabelDWGSpecifiedINIFile.Text = TrimInteriorOfString(Me.SpecifiedIniFile, 50)
                Me.ToolTip1.SetToolTip(Me.LabelDWGSpecifiedINIFile, Me.SpecifiedIniFile)
            Else
                ' A missing file turns the label dark red; an empty path leaves only the marker
                ' text. CheckAllEntriesOK then refuses OK until an existing file is browsed for.
                Me.LabelDWGSpecifiedINIFile.Text = System.IO.Path.GetFileName(Me.SpecifiedIniFile) & " *CAN'T LOCATE*"
                Me.LabelDWGSpecifiedINIFile.ForeColor = Color.DarkRed
                Me.ToolTip1.SetToolTip(Me.LabelDWGSpecifiedINIFile, Me.SpecifiedIniFile)
            End If

            'AutoCAD Version
            Select Case Me.AutoCADVersion
                ' Maps the stored code to its year entry. A code not listed here leaves the combo
                ' selection unchanged.
                Case "23"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2000")
                Case "25"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2004")
                Case "27"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2007")
                Case "29"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2010")
                Case "31"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2013")
                Case "33"
                    Me.ComboBoxAutoCADVersion.SelectedIndex = Me.ComboBoxAutoCADVersion.FindString("2018")
            End Select


            ' Setting a radio button Checked can uncheck its siblings in the same container, but
            ' with Initialized False no handler records those changes in the properties.
            Me.RadioButtonAttachToInventorFile.Checked = Me.AttachToInventorFile
            Me.CheckBoxOverwriteSimilar.Checked = Me.OverwriteSimilar
            ' Overwrite only applies when attaching, so the checkbox is enabled only then; its
            ' tick is kept either way.
            Me.CheckBoxOverwriteSimilar.Enabled = Me.AttachToInventorFile
            Me.RadioButtonSameFolderAsFile.Checked = Me.SameFolderAsFile


            ' Any value other than "False" (a path or "True") turns the mode on. With "False" the
            ' radio button and text box keep their designer state.
            If Me.FixedFolder <> "False" Then
                Me.RadioButtonFixedFolder.Checked = True
                Me.txtFixedFolder.Enabled = True
            End If

            If Me.MirrorFolder <> "False" Then
                Me.RadioButtonMirrorFolder.Checked = True
                Me.txtMirrorFolder.Enabled = True
            End If

            Me.RadioButtonFileNameIdentical.Checked = Me.FileNameIdentical
            Me.RadioButtonFileNameRevision.Checked = Me.FileNameRevision
            Me.RadioButtonFileNameBuildFromiProperties.Checked = Me.FileNameBuildFromiProperties

            Me.CheckBoxExportOnSave.Checked = Me.AutoExportOnSave
            Me.CheckBoxNotifyUser.Checked = Me.NotifyAfterExport

            ' Runs after the radio buttons are set. With "False", each call only disables its
            ' browse button. With a path, it fills the label and text box, and the text box change
            ' calls the same routine once more through the TextChanged handler, which does not
            ' check Initialized.
            SetFixedFolderLocationLabel(Me.FixedFolder)
            SetMirrorFolderLocationLabel(Me.MirrorFolder)
            ' Fills the name text box. Its TextChanged handler is idle during Load, so the dark
            ' red prompt for a missing pattern keeps its colour.
            SetFileNameBuildTextBox(Me.FileNameBuildFromiProperties)

            ' Reached only if nothing above threw.
            Initialized = True

        Catch exc As Exception
            MsgBox("Unexpected Error loading form." & vbLf & vbLf & exc.Message.ToString, MsgBoxStyle.OkOnly, Title)
        End Try


    End Sub

    ''' <summary>
    ''' makes the export option list matches the export document...
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Validity()
        ' Called from Load while Initialized is False, so the Checked changes here do not reach
        ' the checkbox handlers. For each document type: if valid, the checkbox is enabled and its
        ' tick and icon follow the stored flag. If not, the checkbox is disabled and shows the Off
        ' icon, but its tick and flag are left as they were.
        If ValidDrawing Then

            '*****************************************************************************************************************************
            'Valid IDW or DWG found - Enable the export checkboxes depending on drawing type found
            '*****************************************************************************************************************************
            Me.CheckBoxExportForIDW.Enabled = True
            Me.CheckBoxExportForDWG.Enabled = True

            ' IDW and DWG share ValidDrawing, so for a valid drawing each can be ticked
            ' independently.
            If IDW Then
                PictureSwitch(Me.PictureBoxIDW, True, "IDWLarge")
                Me.CheckBoxExportForIDW.Checked = True
            Else
                PictureSwitch(Me.PictureBoxIDW, False, "IDWLarge")
                Me.CheckBoxExportForIDW.Checked = False
            End If

            If DWG Then
                PictureSwitch(Me.PictureBoxDWG, True, "DWGLarge")
                Me.CheckBoxExportForDWG.Checked = True
            Else
                DWG = False
                PictureSwitch(Me.PictureBoxDWG, False, "DWGLarge")
                Me.CheckBoxExportForDWG.Checked = False
            End If

        Else

            '*****************************************************************************************************************************
            'Valid IDW or DWG is not found - Disable the checkboxes 
            '*****************************************************************************************************************************
            Me.CheckBoxExportForIDW.Enabled = False
            PictureSwitch(Me.PictureBoxIDW, False, "IDWLarge")
            Me.CheckBoxExportForDWG.Enabled = False
            PictureSwitch(Me.PictureBoxDWG, False, "DWGLarge")

        End If

        '*****************************************************************************************************************************
        'If valid part - Enable the export checkboxes depending on part type found
        '*****************************************************************************************************************************

        If Me.ValidPart Then

            Me.CheckBoxExportForIPT.Enabled = True

            If IPT Then
                PictureSwitch(Me.PictureBoxIPT, True, "IPTLarge")
                Me.CheckBoxExportForIPT.Checked = True
            Else
                PictureSwitch(Me.PictureBoxIPT, False, "IPTLarge")
                Me.CheckBoxExportForIPT.Checked = False
            End If

        Else

            '*****************************************************************************************************************************
            'Valid part is not found - Disable the checkboxes 
            '*****************************************************************************************************************************
            Me.CheckBoxExportForIPT.Enabled = False
            PictureSwitch(Me.PictureBoxIPT, False, "IPTLarge")

        End If

        '*****************************************************************************************************************************
        'If valid assembly - Enable the export checkboxes depending on assembly type found
        '*****************************************************************************************************************************

        If Me.ValidAssembly Then

            Me.CheckBoxExportForIAM.Enabled = True

            If IAM Then
                PictureSwitch(Me.PictureBoxIAM, True, "IAMLarge")
                Me.CheckBoxExportForIAM.Checked = True
            Else
                PictureSwitch(Me.PictureBoxIAM, False, "IAMLarge")
                Me.CheckBoxExportForIAM.Checked = False
            End If

        Else

            '*****************************************************************************************************************************
            'Valid assembly is not found - Disable the checkboxes 
            '*****************************************************************************************************************************
            Me.CheckBoxExportForIAM.Enabled = False
            PictureSwitch(Me.PictureBoxIAM, False, "IAMLarge")
        End If

        '*****************************************************************************************************************************
        'If valid presentation - Enable the export checkboxes depending on presentation type found
        '*****************************************************************************************************************************

        If Me.ValidPresentation Then
            Me.CheckBoxExportForIPN.Enabled = True

            If IPN Then
                PictureSwitch(Me.PictureBoxIPN, True, "IPNLarge")
                Me.CheckBoxExportForIPN.Checked = True
            Else
                PictureSwitch(Me.PictureBoxIPN, False, "IPNLarge")
                Me.CheckBoxExportForIPN.Checked = False
            End If
        Else
            '*****************************************************************************************************************************
            'Valid presentation is not found - Disable the checkboxes 
            '*****************************************************************************************************************************

            Me.CheckBoxExportForIPN.Enabled = False
            PictureSwitch(Me.PictureBoxIPN, False, "IPNLarge")

        End If
    End Sub

    ''' <summary>
    ''' sets up the tooltips of the form controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTooltip()

        ' Times are in milliseconds: a tip stays up 8 s, appears after 1 s, and takes 0.5 s when
        ' moving between controls. ShowAlways shows tips even when the form is not the active
        ' window.
        ToolTip1.AutoPopDelay = 8000
        ToolTip1.InitialDelay = 1000
        ToolTip1.ReshowDelay = 500
        ToolTip1.ShowAlways = True

        ' The texts include ToolNameShort, so this must run after Load has computed it.
        ToolTip1.SetToolTip(Me.RadioButtonAttachToInventorFile, "The exported " & ToolNameShort & " file will be attached to the Inventor file.")
        ToolTip1.SetToolTip(Me.CheckBoxOverwriteSimilar, "If a file With the same file extension (e.g. .pdf) Is already attached to (embedded In) the Inventor file Then it will be deleted before the New file Is attached - even If it has a different filename. Select this box to ensure that only the latest exported file Is attached, and leave this box unselected If you wish previous files to remain attached...")

        ToolTip1.SetToolTip(Me.RadioButtonFileNameBuildFromiProperties, "Build a file name For the exported " & ToolNameShort & " file Using fixed text and iProperties. Please enter the iProperties In the format <Part Number>. Note If you wish the file name of the Inventor file to be included In the export file name <Filename> can be used." & vbLf & vbLf & "Standard Or custom iProperties can be used. Note that the standard iProperties will be searched first, therefore any custom properties you wish to use should Not be identically named to any standard Inventor iProperties. Note that iProperty names are Case-sensitive.")
        ToolTip1.SetToolTip(Me.RadioButtonFileNameIdentical, "File name For the exported " & ToolNameShort & " file will be identical to the Inventor file (With the file extension of .idw Or .dwg removed).")
        ToolTip1.SetToolTip(Me.RadioButtonFileNameRevision, "File name For the exported " & ToolNameShort & " file will be identical to the Inventor file (With the file extension of .idw Or .dwg removed), With a suffix of the Revision Number iProperty.")

        ToolTip1.SetToolTip(Me.RadioButtonFixedFolder, "The folder location For the exported " & ToolNameShort & " file will be a fixed folder, regardless of the location of the Inventor file itself.")
        ToolTip1.SetToolTip(Me.RadioButtonMirrorFolder, "The folder Structure For the exported " & ToolNameShort & " file will mirror the parent folder Structure of the Inventor file, up to the root folder As defined by the current Inventor project file.")
        ToolTip1.SetToolTip(Me.RadioButtonSameFolderAsFile, "The " & ToolNameShort & " file will be exported to the same folder As the Inventor file itself.")

        ToolTip1.SetToolTip(Me.CheckBoxNotifyUser, "Receive a notification When the automatic export has completed. This will allow the Option to open the export folder, Or attempt to open the exported file itself (assuming a Default program has been assigned In Windows For the exported file type)")

        ToolTip1.SetToolTip(Me.PictureBoxDWG, "Inventor DWG Drawings...")
        ToolTip1.SetToolTip(Me.PictureBoxIDW, "Inventor IDW Drawings...")
        ToolTip1.SetToolTip(Me.PictureBoxIPT, "Inventor IPT Part Files...")
        ToolTip1.SetToolTip(Me.PictureBoxIAM, "Inventor IAM Assemblies...")
        ToolTip1.SetToolTip(Me.PictureBoxIPN, "Inventor IPN Presentation Files...")

    End Sub

    ''' <summary>
    ''' used to shorttern lengthy items for display (full length can be found in the tooltip)
    ''' </summary>
    ''' <param name="InputString"></param>
    ''' <param name="MaxLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TrimInteriorOfString(InputString As String, MaxLength As Integer) As String

        ' Number of leading characters kept, and also the number of dots put in place of the
        ' removed middle.
        Dim CharStartPosition As Integer = 10
        Dim OutputString As String = ""

        ' Strings no longer than MaxLength are returned unchanged.
        If InputString.Length > MaxLength Then

            Dim InsertString As String = ""
            For i As Integer = 1 To CharStartPosition
                InsertString = InsertString & "."
            Next


            ' Removes Length - MaxLength + 10 characters from position 10 and inserts 10 dots
            ' there, so the result is exactly MaxLength long: the first 10 characters, the dots,
            ' then the last MaxLength - 20 characters. For a 70-character path and MaxLength 50,
            ' 30 characters go, 40 remain, and the dots bring it back to 50. MaxLength below 20
            ' makes Remove run past the end and throw; the callers pass 50 and 60.
            InputString = InputString.Remove(CharStartPosition, InputString.Length - MaxLength + CharStartPosition)
            OutputString = InputString.Insert(CharStartPosition, InsertString)
        Else
            OutputString = InputString
        End If
        Return OutputString
    End Function

    ''' <summary>
    ''' switches the picturebox icon between its on and off image
    ''' </summary>
    ''' <param name="PictureBox"></param>
    ''' <param name="IsOn"></param>
    ''' <param name="PicName"></param>
    ''' <remarks></remarks>
    Public Sub PictureSwitch(ByRef PictureBox As PictureBox, ByVal IsOn As Boolean, ByVal PicName As String)
        ' Resources are looked up by name: PicName for the on image and PicName & "Off" for the
        ' off image, e.g. "IPTLarge" and "IPTLargeOff". ResourceManager.GetObject returns Nothing
        ' for an unknown name, which clears the picture.
        Dim NewBmp As Bitmap = Nothing
        If IsOn = True Then
            NewBmp = My.Resources.ResourceManager.GetObject(PicName)
        Else
            NewBmp = My.Resources.ResourceManager.GetObject(PicName & "Off")
        End If
        PictureBox.Image = NewBmp
    End Sub

    Private Sub HelpPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpPic.Click
        ' Any exception from the command's help call is swallowed, so clicking help either shows
        ' help or does nothing.
        Try
            sendercommand.Showhelp()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' performs a check of all items before we allow the form to close.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckAllEntriesOK() As Boolean


        ' Dark red is the form's marker for an entry still needing attention. The routines that
        ' set these colours paint them red for a missing ini file or an unchosen folder, and black
        ' once it is fixed.
        Dim MessageLabels As New List(Of Label) From {Me.LabelDWGSpecifiedINIFile, Me.LabelFixedFolder, Me.LabelMirrorFolderStructure}
        Dim TempLabel As Label = Nothing

        For Each TempLabel In MessageLabels
            ' A label counts only when it is enabled, visible and dark red, so a red label in a
            ' hidden or disabled section does not block OK.
            If TempLabel.Enabled = True AndAlso TempLabel.Visible = True AndAlso TempLabel.ForeColor = Color.DarkRed Then
                Return False
            End If
        Next

        ' The name text box is judged by colour alone, whether or not it is enabled.
        If Me.TextBoxFileNameBuildFromProperties.ForeColor = Color.DarkRed Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each export-type handler copies the tick into its flag and swaps the icon to match. sender
    ''' is read late-bound, so it must be a CheckBox.
    ''' </summary>
    Private Sub CheckBoxExportForIPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportForIPT.CheckedChanged
        If Initialized Then
            Me.IPT = sender.Checked
            PictureSwitch(Me.PictureBoxIPT, sender.Checked, "IPTLarge")
        End If
    End Sub

    Private Sub CheckBoxExportForIAM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportForIAM.CheckedChanged
        If Initialized Then
            Me.IAM = sender.Checked
            PictureSwitch(Me.PictureBoxIAM, sender.Checked, "IAMLarge")
        End If
    End Sub

    Private Sub CheckBoxExportForIDW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportForIDW.CheckedChanged
        If Initialized Then
            Me.IDW = sender.Checked
            PictureSwitch(Me.PictureBoxIDW, sender.Checked, "IDWLarge")
        End If
    End Sub

    Private Sub CheckBoxExportForDWG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportForDWG.CheckedChanged
        If Initialized Then
            Me.DWG = sender.Checked
            PictureSwitch(Me.PictureBoxDWG, sender.Checked, "DWGLarge")
        End If
    End Sub

    Private Sub CheckBoxExportForIPN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportForIPN.CheckedChanged
        If Initialized Then
            Me.IPN = sender.Checked
            PictureSwitch(Me.PictureBoxIPN, sender.Checked, "IPNLarge")
        End If
    End Sub

    Private Sub CheckBoxNotifyUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNotifyUser.CheckedChanged
        If Initialized Then
            Me.NotifyAfterExport = sender.Checked
        End If
    End Sub

    ''' <summary>
    ''' This handler also runs when the button is unchecked because another location radio took
    ''' over, which is how AttachToInventorFile returns to False. Disabling Overwrite Similar keeps
    ''' its tick and OverwriteSimilar value.
    ''' </summary>
    Private Sub RadioButtonAttachToInventorFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAttachToInventorFile.CheckedChanged
        If Initialized Then
            Me.AttachToInventorFile = sender.Checked
            Me.CheckBoxOverwriteSimilar.Enabled = sender.Checked
        End If
    End Sub

    Private Sub RadioButtonSameFolderAsFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSameFolderAsFile.CheckedChanged
        If Initialized Then
            Me.SameFolderAsFile = sender.Checked
        End If
    End Sub

    Private Sub RadioButtonFixedFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFixedFolder.CheckedChanged

        If Initialized Then

            ' Checked turns fixed-folder mode on, with a dark red prompt if no folder is stored
            ' yet. Unchecked shows N/A and stores "False".
            If sender.Checked Then
                If Me.FixedFolder = "False" Then

                    'Label display prompt for fixed folder when not already set
                    Me.LabelFixedFolder.Text = "Please specify fixed folder location..."

                    'Textbox for control of fixed folder location
                    Me.txtFixedFolder.Text = ""
                    Me.LabelFixedFolder.ForeColor = Color.DarkRed
                    Me.txtFixedFolder.Enabled = True

                    ' Stored after the text box was cleared: that clear raised
                    ' txtFixedFolder_TextChanged while FixedFolder was still "False", so the label
                    ' routine exited early and the dark red prompt stayed. Boolean True is stored
                    ' as the text "True", marking the mode on with no folder yet.
                    Me.FixedFolder = True

                Else

                    'Fixed folder was already set, therefore show the location in the label
                    SetFixedFolderLocationLabel(Me.FixedFolder)

                End If

                'Fixed Folder mode is always enabled in this situation
                Me.ButtonFixedFolderBrowse.Enabled = True

            Else
                ' The text box change below raises txtFixedFolder_TextChanged while FixedFolder
                ' still holds the old path or "True". The label routine therefore runs once with
                ' "N/A" before FixedFolder is set back to "False".
                Me.LabelFixedFolder.Text = "N/A"
                Me.LabelFixedFolder.ForeColor = Color.Black

                'Textbox for control of fixed folder location
                Me.txtFixedFolder.Text = "N/A"
                Me.txtFixedFolder.Enabled = False

                'Label display for fixed folder is disabled
                Me.FixedFolder = False

                'Fixed Folder mode is always disabled in this situation
                Me.ButtonFixedFolderBrowse.Enabled = False
            End If


        End If


    End Sub

    Private Sub RadioButtonMirrorFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMirrorFolder.CheckedChanged
        If Initialized Then
            If sender.Checked Then
                If Me.MirrorFolder = "False" Then

                    'Label display prompt for mirror folder when not already set
                    Me.LabelMirrorFolderStructure.Text = "Please specify top level mirror folder location..."
                    ' The text box is cleared after this while MirrorFolder is still "False", so
                    ' its TextChanged call to the label routine exits early and this red prompt
                    ' stays.
                    Me.LabelMirrorFolderStructure.ForeColor = Color.DarkRed

                    'Textbox for control of mirror folder location
                    Me.txtMirrorFolder.Text = ""
                    Me.txtMirrorFolder.Enabled = True

                    ' Boolean True is stored as the text "True": mirror mode is on, but no folder
                    ' has been chosen yet.
                    Me.MirrorFolder = True

                Else

                    'Mirror folder was already set, therefore show the location in the label
                    SetMirrorFolderLocationLabel(Me.MirrorFolder)

                End If

                'Mirror Folder mode is always enabled in this situation
                Me.ButtonMirrorFolderBrowse.Enabled = True

            Else

                ' The "N/A" text box change below reruns SetMirrorFolderLocationLabel while
                ' MirrorFolder still holds its old value, before MirrorFolder is set back to
                ' "False".
                Me.LabelMirrorFolderStructure.Text = "N/A"
                Me.LabelMirrorFolderStructure.ForeColor = Color.Black

                'Textbox for control of mirror folder location
                Me.txtMirrorFolder.Text = "N/A"
                Me.txtMirrorFolder.Enabled = False

                'Disable Label and checkbox
                Me.MirrorFolder = False

                'Mirror Folder mode is always disabled in this situation
                Me.ButtonMirrorFolderBrowse.Enabled = False

            End If
        End If


    End Sub

    Private Sub RadioButtonFileNameIdentical_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFileNameIdentical.CheckedChanged
        If Initialized Then
            Me.FileNameIdentical = sender.Checked
        End If
    End Sub

    Private Sub RadioButtonFileNameRevision_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFileNameRevision.CheckedChanged
        If Initialized Then
            Me.FileNameRevision = sender.Checked
        End If
    End Sub

    Private Sub RadioButtonFileNameBuildFromiProperties_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFileNameBuildFromiProperties.CheckedChanged
        If Initialized Then
            ' Also swaps the name text box between the stored pattern and the "..." placeholder.
            Me.FileNameBuildFromiProperties = sender.Checked
            SetFileNameBuildTextBox(sender.checked)
        End If
    End Sub

    ''' <summary>
    ''' Shows the stored name pattern when the build option is on, and a placeholder otherwise. An
    ''' empty or unset ("False") stored pattern shows a dark red prompt that blocks OK until replaced.
    ''' </summary>
    Public Sub SetFileNameBuildTextBox(IsOn As Boolean)
        If IsOn Then

            Me.TextBoxFileNameBuildFromProperties.Enabled = True

            If Me.FileNameBuildFromiPropertiesValue <> "" AndAlso Me.FileNameBuildFromiPropertiesValue <> "False" Then
                Me.TextBoxFileNameBuildFromProperties.Text = Me.FileNameBuildFromiPropertiesValue
                Me.TextBoxFileNameBuildFromProperties.ForeColor = Color.Black
            Else
                ' Setting Text raises TextChanged. Once Initialized, that handler turns the colour
                ' black, because the prompt passes the character check, so the DarkRed line must
                ' come after this one.
                Me.TextBoxFileNameBuildFromProperties.Text = "Please enter text to build file name..."
                Me.TextBoxFileNameBuildFromProperties.ForeColor = Color.DarkRed
            End If


        Else
            ' The "..." placeholder passes the character check, so after Load its TextChanged
            ' resets the colour to black. A pattern prompt left red therefore stops blocking OK
            ' once this option is switched off.
            Me.TextBoxFileNameBuildFromProperties.Text = "..."
            Me.TextBoxFileNameBuildFromProperties.Enabled = False
        End If
    End Sub

    Private Sub ComboBoxSTEPType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxSTEPType.SelectedIndexChanged
        If Initialized Then
            ' With nothing selected, CStr gives "", which becomes the stored STEP type.
            Me.STEPType = CStr(Me.ComboBoxSTEPType.SelectedItem)
        End If
    End Sub

    Private Sub CheckBoxExportBodyNames_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles CheckBoxExportBodyNames.CheckedChanged
        If Initialized Then
            Me.ExportBodyNames = sender.Checked
        End If
    End Sub

    Private Sub ButtonBrowseForDWGIniFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowseForDWGIniFile.Click
        If Initialized Then
            Dim StartFolder As String = ""

            ' FileSaveCounter above zero means the document has been saved at least once, so its
            ' full file name has a folder to start from. With no document open, the workspace is used.
            If m_application.ActiveEditDocument IsNot Nothing AndAlso m_application.ActiveEditDocument.FileSaveCounter > 0 Then
                StartFolder = Path.GetDirectoryName(m_application.ActiveEditDocument.FullFileName)
            Else
                StartFolder = m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath
            End If

            ' A project with no workspace path also gives "", so browsing then starts from C:\.
            If StartFolder = "" Then
                StartFolder = "C:\"
            End If

            ' Cancelling the dialog returns "", which keeps any ini file chosen before.
            Dim ChosenIniFile As String = BrowseForFile(StartFolder, "Please select .ini configuration file", "Ini files (*.ini)|*.ini")
            If ChosenIniFile <> "" Then Me.SpecifiedIniFile = ChosenIniFile

            ' An empty path means no ini file was ever chosen and the dialog was cancelled. The
            ' label then asks for a file and keeps its current colour.
            If Me.SpecifiedIniFile <> "" Then

                If System.IO.File.Exists(Me.SpecifiedIniFile) Then
                    ' Unlike the label text in Load, this one carries a prefix. An existing file
                    ' restores the black colour and so lifts the block on OK.
                    Me.LabelDWGSpecifiedINIFile.Text = "Selected .ini file: " & TrimInteriorOfString(Me.SpecifiedIniFile, 50)
                    Me.LabelDWGSpecifiedINIFile.ForeColor = Color.Black
                Else
                    ' Reached when the dialog was cancelled and the earlier path no longer exists;
                    ' dark red keeps OK blocked.
                    Me.LabelDWGSpecifiedINIFile.Text = "N/A"
                    Me.LabelDWGSpecifiedINIFile.ForeColor = Color.DarkRed
                End If

                Me.ToolTip1.SetToolTip(Me.LabelDWGSpecifiedINIFile, Me.SpecifiedIniFile)

            Else
                Me.LabelDWGSpecifiedINIFile.Text = "Please browse for .ini file..."
            End If
        End If
    End Sub

    Function BrowseForFile(ByVal StartFolder As String, ByVal Prompt As String, ByVal Filter As String) As String
        Dim TempFile As String = ""

        Dim OpenFileDialog As New OpenFileDialog()
        OpenFileDialog.Title = Prompt
        ' GetDirectoryName drops the last path segment, so a StartFolder of C:\Work\Proj opens the
        ' dialog in C:\Work. For a root such as C:\ it returns Nothing, leaving InitialDirectory
        ' empty.
        OpenFileDialog.InitialDirectory = Path.GetDirectoryName(StartFolder)
        OpenFileDialog.Filter = Filter
        OpenFileDialog.RestoreDirectory = False
        OpenFileDialog.Multiselect = False

        ' Display OpenFileDialog by calling ShowDialog method
        Dim DialogResult As DialogResult = OpenFileDialog.ShowDialog()

        ' Test result.
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            TempFile = OpenFileDialog.FileName
        Else
            ' Cancel or closing the dialog returns "", which callers treat as no choice.
            Return ""
        End If

        Return TempFile

    End Function

    Private Sub ComboBoxAutoCADVersion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxAutoCADVersion.SelectedIndexChanged
        If Initialized Then
            ' Reverse of the mapping in Load: the selected year becomes its code, e.g. "2010"
            ' gives 29, stored as the text "29". The comparisons are late-bound string tests, and
            ' a year not listed leaves AutoCADVersion unchanged.
            Select Case True
                Case sender.SelectedItem = "2000"
                    Me.AutoCADVersion = 23
                Case sender.SelectedItem = "2004"
                    Me.AutoCADVersion = 25
                Case sender.SelectedItem = "2007"
                    Me.AutoCADVersion = 27
                Case sender.SelectedItem = "2010"
                    Me.AutoCADVersion = 29
                Case sender.SelectedItem = "2013"
                    Me.AutoCADVersion = 31
                Case sender.SelectedItem = "2018"
                    Me.AutoCADVersion = 33
            End Select
        End If
    End Sub

    Private Sub NumericUpDownQuality_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownQuality.ValueChanged
        If Initialized Then
            ' Value is Decimal; assigning it to the Integer property rounds it, to even on .5.
            Me.Quality = sender.Value
        End If
    End Sub

    Private Sub CheckBoxAttachSTEPFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAttachSTEPFile.CheckedChanged
        If Initialized Then
            Me.AttachSTEPFile = sender.Checked
        End If
    End Sub

    Private Sub CheckBoxExportAnnotations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportAnnotations.CheckedChanged
        If Initialized Then
            Me.ExportAnnotations = sender.Checked
        End If
    End Sub

    Private Sub CheckBoxExportWorkFeatures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportWorkFeatures.CheckedChanged
        If Initialized Then
            Me.ExportWorkFeatures = sender.Checked
        End If
    End Sub

    Private Sub CheckBoxAllColorsAsBlack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllColorsAsBlack.CheckedChanged
        If Initialized Then
            Me.AllColorsAsBlack = sender.Checked
        End If
    End Sub

    Private Sub CheckBoxRemoveLineWeights_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRemoveLineWeights.CheckedChanged
        If Initialized Then
            Me.RemoveLineWeights = sender.Checked
        End If
    End Sub

    Private Sub NumericUpDownVectorResolution_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownVectorResolution.ValueChanged
        If Initialized Then
            ' Stored as text, e.g. 600 becomes "600", which Load converts back to Decimal.
            Me.VectorResolution = sender.Value
        End If
    End Sub

    Private Sub CheckBoxAllSheets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllSheets.CheckedChanged
        If Initialized Then
            Me.AllSheets = sender.Checked
        End If
    End Sub

    Private Sub ButtonFixedFolderBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFixedFolderBrowse.Click

        Dim FolderBrowser As New System.Windows.Forms.FolderBrowserDialog()

        ' Opens at the stored fixed folder when it exists. Otherwise it opens at Documents, which
        ' also covers "True" for a mode with no folder chosen yet.
        If Directory.Exists(Me.FixedFolder) Then
            FolderBrowser.SelectedPath = Me.FixedFolder
        Else
            FolderBrowser.SelectedPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        FolderBrowser.Description = "Select Fixed Folder for Export..."

        If FolderBrowser.ShowDialog = DialogResult.OK Then
            ' Cancel leaves everything as it was; OK stores the chosen path through the label
            ' routine.
            SetFixedFolderLocationLabel(FolderBrowser.SelectedPath)
        End If

        FolderBrowser = Nothing

    End Sub

    Private Sub SetFixedFolderLocationLabel(SelectedPath As String)

        ' With the mode off, only the browse button changes and the stored "False" is kept; Load
        ' and the text box handler rely on this.
        If Me.FixedFolder = "False" Then
            Me.ButtonFixedFolderBrowse.Enabled = False
            Exit Sub
        End If

        ' Both branches paint black, which clears a dark red prompt. Whether the folder exists
        ' only changes the wording, since a missing folder is reported as one to be created.
        If Directory.Exists(SelectedPath) Then
            ' Trimmed to 60 characters and then "\" is appended, so the label can reach 61
            ' characters.
            Me.LabelFixedFolder.Text = TrimInteriorOfString(SelectedPath, 60) & "\"
            Me.LabelFixedFolder.ForeColor = Color.Black
            ' Writing the text box raises txtFixedFolder_TextChanged, which calls this routine
            ' again with the same text. That nested call changes nothing new, and setting a
            ' TextBox to its current text raises no further event.
            Me.txtFixedFolder.Text = SelectedPath
            Me.txtFixedFolder.ForeColor = Color.Black
        Else
            ' The suffix is added before trimming so that it survives: a trimmed string keeps its
            ' last 40 characters, more than the 18 of " - will be created".
            Me.LabelFixedFolder.Text = TrimInteriorOfString(SelectedPath & " - will be created", 60)
            Me.LabelFixedFolder.ForeColor = Color.Black
            Me.txtFixedFolder.ForeColor = Color.Black
            Me.txtFixedFolder.Text = SelectedPath
        End If

        ' Every path reaching here becomes the stored fixed folder, including partial text typed
        ' into the text box.
        Me.FixedFolder = SelectedPath

        Me.ButtonFixedFolderBrowse.Enabled = True

    End Sub

    Private Sub SetMirrorFolderLocationLabel(SelectedPath As String)

        ' Mode off: only the browse button is disabled, and the stored "False" is kept.
        If Me.MirrorFolder = "False" Then
            Me.ButtonMirrorFolderBrowse.Enabled = False
            Exit Sub
        End If

        ' No existence check here: any text is accepted and painted black. The workspace test
        ' happens only in the browse handler.
        Me.LabelMirrorFolderStructure.Text = TrimInteriorOfString(SelectedPath, 60) & "\"
        Me.LabelMirrorFolderStructure.ForeColor = Color.Black
        Me.txtMirrorFolder.Text = SelectedPath
        Me.txtMirrorFolder.ForeColor = Color.Black
        Me.MirrorFolder = SelectedPath

        Me.ButtonMirrorFolderBrowse.Enabled = True
    End Sub

    Private Sub ButtonBrowseMirrorFolderStructure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMirrorFolderBrowse.Click

        Dim FolderBrowser As New System.Windows.Forms.FolderBrowserDialog()

        ' Starts at the stored mirror folder if it exists, otherwise at the project workspace, and
        ' falls back to C:\ when that is empty.
        If Directory.Exists(Me.MirrorFolder) Then
            FolderBrowser.SelectedPath = Me.MirrorFolder
        Else
            FolderBrowser.SelectedPath = m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath
        End If

        If FolderBrowser.SelectedPath = "" Then
            FolderBrowser.SelectedPath = "C:\"
        End If

        FolderBrowser.Description = "Select Mirror Folder for Export..."

        If FolderBrowser.ShowDialog = DialogResult.OK Then

            'If the user has chosen the workspace itself, then ensure they understand the issues with doing this.
            ' A folder is inside a root when it is the root or lies below it; an empty root holds nothing.
            Dim IsInside = Function(Root As String) Root <> "" AndAlso InStr(FolderBrowser.SelectedPath & Path.DirectorySeparatorChar, Root.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar) = 1
            If IsInside(m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath) OrElse IsInside(m_application.DesignProjectManager.ActiveDesignProject.ContentCenterPath) Then
                ' On rejection, the stored mirror folder and its label stay as they were.
                MsgBox("The selected folder is within the current project workspace - this will create problems with resolving links - cancelling and exiting now...", MsgBoxStyle.OkOnly, Me.Title)
            Else
                SetMirrorFolderLocationLabel(FolderBrowser.SelectedPath)
            End If
        End If

        FolderBrowser = Nothing

    End Sub

    Private Sub TextBoxFileNameBuildFromProperties_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFileNameBuildFromProperties.TextChanged
        If Initialized Then
            ' Removes the last character, on the basis that it was the one just typed. Setting
            ' Text re-enters this handler, so the removal repeats, one trailing character and one
            ' message per pass, until the text passes the check.
            If Not CheckIfEntryOk(sender.Text) Then
                MsgBox("Invalid character(s)......", MsgBoxStyle.Information, Me.Title.Replace("_", " "))
                sender.Text = sender.Text.Remove(sender.Text.Length - 1)
                sender.SelectionStart = sender.Text.Length
            Else
                ' Any valid edit paints the text black, which lifts the OK block that the prompt
                ' had set.
                Me.TextBoxFileNameBuildFromProperties.ForeColor = Color.Black
            End If
        End If
    End Sub

    Private Function CheckIfEntryOk(ByVal Entry As String) As Boolean

        ' The class lists the characters refused in a built file name. < and > are not in it, so
        ' placeholders in the <Part Number> form pass, as do backslash, period, hyphen and
        ' underscore. The doubled quote is the VB escape for a single ".
        Dim pattern As String = "[`~!@#$%^&*()+={}|:;""',?/¬]"
        ' The character class matches anywhere in Entry, so a single forbidden character fails the
        ' whole entry; spaces pass.
        Dim regex As New System.Text.RegularExpressions.Regex(pattern)
        Return Not regex.IsMatch(Entry)

    End Function

    Private Sub TextBoxFileNameBuildFromProperties_Leave(sender As Object, e As EventArgs) Handles TextBoxFileNameBuildFromProperties.Leave

        ' Blank or whitespace-only text pulls focus back to the box with a message; the Leave
        ' itself is not cancelled.
        If String.IsNullOrWhiteSpace(Me.TextBoxFileNameBuildFromProperties.Text) Then
            MsgBox("Please enter text to build the filename...", MsgBoxStyle.OkOnly, Me.Title)
            Me.TextBoxFileNameBuildFromProperties.Focus()
        End If

    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click

        ' On failure the form stays open and the button stays enabled for another try.
        If Not CheckAllEntriesOK() Then
            MsgBox("Please correct the entries in red before continuing...", MsgBoxStyle.OkOnly, Me.Title)
            sender.Enabled = True
        Else
            ' The name pattern is copied only here, whatever name mode is selected, so a form
            ' closed without OK never changes it. With the build mode off, the text copied is the
            ' "..." placeholder.
            Me.FileNameBuildFromiPropertiesValue = Me.TextBoxFileNameBuildFromProperties.Text
            ' DialogResult OK is how the caller tells a save from a cancel.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' DialogResult is not set to OK here. The properties, though, already hold every change
        ' made since Load, because the handlers write them immediately.
        Me.Close()

    End Sub

    Private Sub CheckBoxOverwriteSimilar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOverwriteSimilar.CheckedChanged
        If Initialized Then
            Me.OverwriteSimilar = sender.Checked
        End If
    End Sub

    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

    End Sub

    Private Sub CheckBoxExportOnSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExportOnSave.CheckedChanged
        If Initialized Then
            Me.AutoExportOnSave = sender.Checked
        End If
    End Sub

    Private Sub GroupBoxDWG_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxDWG.Enter

    End Sub

    Private Sub CheckBoxPublish3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPublish3D.CheckedChanged
        If Initialized Then
            Me.Publish3D = sender.Checked
        End If
    End Sub

    Private Sub PictureBoxIAM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxIAM.Click

    End Sub

    Private Sub txtFixedFolder_TextChanged(sender As Object, e As EventArgs) Handles txtFixedFolder.TextChanged
        ' Not gated by Initialized. While the mode is on, typing updates the label and the stored
        ' FixedFolder on each keystroke; with "False" stored, it only disables the browse button.
        SetFixedFolderLocationLabel(sender.Text)
    End Sub

    Private Sub txtMirrorFolder_TextChanged(sender As Object, e As EventArgs) Handles txtMirrorFolder.TextChanged
        ' Same as the fixed-folder text box: each keystroke passes through the label routine,
        ' which stores the text as MirrorFolder unless the mode is off.
        SetMirrorFolderLocationLabel(sender.Text)
    End Sub


#Region "Properties"

    ''' <summary>
    ''' Plain get and set wrappers over the fields above. The caller sets them before showing the
    ''' form, Load and Validity read them, and the change handlers write them.
    ''' </summary>
    Friend Property AutoExportOnSave() As Boolean
        Get
            Return _AutoExportOnSave
        End Get
        Set(ByVal value As Boolean)
            _AutoExportOnSave = value
        End Set
    End Property

    Friend Property IDW() As Boolean
        Get
            Return _IDW
        End Get
        Set(ByVal value As Boolean)
            _IDW = value
        End Set
    End Property

    Friend Property DWG() As Boolean
        Get
            Return _DWG
        End Get
        Set(ByVal value As Boolean)
            _DWG = value
        End Set
    End Property

    Friend Property IPT() As Boolean
        Get
            Return _IPT
        End Get
        Set(ByVal value As Boolean)
            _IPT = value
        End Set
    End Property

    Friend Property IAM() As Boolean
        Get
            Return _IAM
        End Get
        Set(ByVal value As Boolean)
            _IAM = value
        End Set
    End Property

    Friend Property IPN() As Boolean
        Get
            Return _IPN
        End Get
        Set(ByVal value As Boolean)
            _IPN = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by Validity; the form never changes the Valid flags.
    ''' </summary>
    Friend Property ValidDrawing() As Boolean
        Get
            Return _ValidDrawing
        End Get
        Set(ByVal value As Boolean)
            _ValidDrawing = value
        End Set
    End Property

    Friend Property ValidAssembly() As Boolean
        Get
            Return _ValidAssembly
        End Get
        Set(ByVal value As Boolean)
            _ValidAssembly = value
        End Set
    End Property

    Friend Property ValidPart() As Boolean
        Get
            Return _ValidPart
        End Get
        Set(ByVal value As Boolean)
            _ValidPart = value
        End Set
    End Property

    Friend Property ValidPresentation() As Boolean
        Get
            Return _ValidPresentation
        End Get
        Set(ByVal value As Boolean)
            _ValidPresentation = value
        End Set
    End Property

    Friend Property AttachToInventorFile() As Boolean
        Get
            Return _AttachToInventorFile
        End Get
        Set(ByVal value As Boolean)
            _AttachToInventorFile = value
        End Set
    End Property

    Friend Property SameFolderAsFile() As Boolean
        Get
            Return _SameFolderAsFile
        End Get
        Set(ByVal value As Boolean)
            _SameFolderAsFile = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a folder path, "True" when the mode is on with no folder yet, or "False" when the mode
    ''' is off.
    ''' </summary>
    Friend Property FixedFolder() As String
        Get
            Return _FixedFolder
        End Get
        Set(ByVal value As String)
            _FixedFolder = value
        End Set
    End Property

    Friend Property MirrorFolder() As String
        Get
            Return _MirrorFolder
        End Get
        Set(ByVal value As String)
            _MirrorFolder = value
        End Set
    End Property

    Friend Property FileNameIdentical() As Boolean
        Get
            Return _FileNameIdentical
        End Get
        Set(ByVal value As Boolean)
            _FileNameIdentical = value
        End Set
    End Property

    Friend Property FileNameRevision() As Boolean
        Get
            Return _FileNameRevision
        End Get
        Set(ByVal value As Boolean)
            _FileNameRevision = value
        End Set
    End Property

    Friend Property FileNameBuildFromiProperties() As Boolean
        Get
            Return _FileNameBuildFromiProperties
        End Get
        Set(ByVal value As Boolean)
            _FileNameBuildFromiProperties = value
        End Set
    End Property

    Friend Property FileNameBuildFromiPropertiesValue() As String
        Get
            Return _FileNameBuildFromiPropertiesValue
        End Get
        Set(ByVal value As String)
            _FileNameBuildFromiPropertiesValue = value
        End Set
    End Property

    Friend Property NotifyAfterExport() As Boolean
        Get
            Return _NotifyAfterExport
        End Get
        Set(ByVal value As Boolean)
            _NotifyAfterExport = value
        End Set
    End Property

    Friend Property OverwriteSimilar() As Boolean
        Get
            Return _OverwriteSimilar
        End Get
        Set(ByVal value As Boolean)
            _OverwriteSimilar = value
        End Set
    End Property

    Friend Property AllColorsAsBlack() As Boolean
        Get
            Return _AllColorsAsBlack
        End Get
        Set(ByVal value As Boolean)
            _AllColorsAsBlack = value
        End Set
    End Property

    Friend Property RemoveLineWeights() As Boolean
        Get
            Return _RemoveLineWeights
        End Get
        Set(ByVal value As Boolean)
            _RemoveLineWeights = value
        End Set
    End Property

    ''' <summary>
    ''' Text form of the NumericUpDown value; Load converts it back to Decimal.
    ''' </summary>
    Friend Property VectorResolution() As String
        Get
            Return _VectorResolution
        End Get
        Set(ByVal value As String)
            _VectorResolution = value
        End Set
    End Property

    Friend Property AllSheets() As Boolean
        Get
            Return _AllSheets
        End Get
        Set(ByVal value As Boolean)
            _AllSheets = value
        End Set
    End Property

    Friend Property Quality() As Integer
        Get
            Return _Quality
        End Get
        Set(ByVal value As Integer)
            _Quality = value
        End Set
    End Property

    Friend Property AttachSTEPFile() As Boolean
        Get
            Return _AttachSTEPFile
        End Get
        Set(ByVal value As Boolean)
            _AttachSTEPFile = value
        End Set
    End Property

    Friend Property ExportAnnotations() As Boolean
        Get
            Return _ExportAnnotations
        End Get
        Set(ByVal value As Boolean)
            _ExportAnnotations = value
        End Set
    End Property

    Friend Property ExportWorkFeatures() As Boolean
        Get
            Return _ExportWorkFeatures
        End Get
        Set(ByVal value As Boolean)
            _ExportWorkFeatures = value
        End Set
    End Property

    Friend Property STEPType() As String
        Get
            Return _STEPType
        End Get
        Set(ByVal value As String)
            _STEPType = value
        End Set
    End Property

    Friend Property ExportBodyNames() As Boolean
        Get
            Return _ExportBodyNames
        End Get
        Set(ByVal value As Boolean)
            _ExportBodyNames = value
        End Set
    End Property

    ''' <summary>
    ''' Changed only by the ini browse handler, and only when its dialog returns a file.
    ''' </summary>
    Friend Property SpecifiedIniFile() As String
        Get
            Return _SpecifiedIniFile
        End Get
        Set(ByVal value As String)
            _SpecifiedIniFile = value
        End Set
    End Property

    ''' <summary>
    ''' Numeric code kept as text; the combo handler assigns integers, which are stored as their
    ''' text.
    ''' </summary>
    Friend Property AutoCADVersion() As String
        Get
            Return _AutoCADVersion
        End Get
        Set(ByVal value As String)
            _AutoCADVersion = value
        End Set
    End Property

    Friend Property Publish3D() As Boolean
        Get
            Return _Publish3D
        End Get
        Set(ByVal value As Boolean)
            _Publish3D = value
        End Set
    End Property

#End Region

End Class
