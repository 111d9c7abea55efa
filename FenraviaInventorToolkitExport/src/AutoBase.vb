' Base for the automatic export commands. Each subclass passes a translator type to the
' constructor. The class then reads that type's options from the current user's registry, shows
' them in an options form, writes them back, and runs the export. Every export run, whether from
' the button or from the document-save event, goes through ExecuteCommand: it picks the document,
' works out the output path with CalcPublishName and builds a fresh Translator. Subclasses then
' set their own translator options and call Translate, which reports the outcome. The autosave
' flag and savingDocument carry the saved document into ExecuteCommand, and autosave is reset when
' the save handler finishes. In the shown subclasses, the overrides of GetSettings, SetSettings
' and InitialiseForm each call the base first and then handle their own option.
Imports Inventor
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports Microsoft.Win32
Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.InventorUtils
Imports Fenravia.Common.NetUtils

''' <summary>
''' MustInherit: a subclass supplies the translator type and registry area through the constructor,
''' and overrides ExecuteCommand to set its own options and call Translate.
''' </summary>
Public MustInherit Class AutoBase
    Inherits Fenravia.InventorToolkit.Base.CustomCommand
    ''' <summary>
    ''' Full path of the document being exported, set on each run by ExecuteCommand.
    ''' </summary>
    Protected sourcefile As String
    ''' <summary>
    ''' Output path from CalcPublishName for the current run; it is empty when the mirror-folder
    ''' lookup finds no workspace. It appears in the status bar and the notification after a
    ''' successful export.
    ''' </summary>
    Protected publishfile As String
    ''' <summary>
    ''' True only while AppEvent_OnSaveDocument_Handler runs an export, so ExecuteCommand takes
    ''' savingDocument instead of the active document and Translate skips the notification.
    ''' </summary>
    Protected autosave As Boolean
    ''' <summary>
    ''' Registry key path for this command's settings: the regarea prefix followed by the translator
    ''' type name.
    ''' </summary>
    Protected regpath As String
    ''' <summary>
    ''' Replaced by ExecuteCommand on every run; subclasses set type-specific options on it between
    ''' ExecuteCommand and Translate.
    ''' </summary>
    Protected exportTranslator As Translator
    Protected fileExportType As Translator.TranslatorType
    ''' <summary>
    ''' Options dialog, created new and disposed on each Options call.
    ''' </summary>
    Protected fileExportOptions As FileExportOptionsForm
    'General options
    Protected IDW As Boolean
    ''' <summary>
    ''' IDW and DWG decide whether saving a drawing triggers an export, chosen by the drawing file's
    ''' extension; IPT, IAM and IPN do the same for parts, assemblies and presentations.
    ''' </summary>
    Protected DWG As Boolean
    Overloads Property IPT As Boolean
    Protected IAM As Boolean
    Protected IPN As Boolean
    ''' <summary>
    ''' When True, the export runs in the before-save phase and the output goes beside the source
    ''' file; it is passed with embed to Translator.Translate.
    ''' </summary>
    Protected AttachToInventorFile As Boolean
    Protected embed As Boolean
    Protected SameFolderAsFile As Boolean
    ''' <summary>
    ''' FixedFolder and MirrorFolder hold a folder path or the literal text False, which
    ''' CalcPublishName treats as not set.
    ''' </summary>
    Protected FixedFolder As String
    Protected MirrorFolder As String
    ''' <summary>
    ''' Filename rules, tested in this order by CalcPublishName: identical name, name plus revision,
    ''' or a template of &lt;iProperty&gt; tags held in FileNameBuildFromiPropertiesValue.
    ''' </summary>
    Protected FileNameIdentical As Boolean
    Protected FileNameRevision As Boolean
    Protected FileNameBuildFromiProperties As Boolean
    Protected FileNameBuildFromiPropertiesValue As String
    Protected NotifyAfterExport As Boolean = False
    Protected OverwriteSimilar As Boolean
    ' The document being saved, exported by a save-triggered run.
    Protected savingDocument As Document
    ' Each subclass's own options. No initializers: GetSettings fills them inside the base
    ' constructor, before initializers would run.
    Protected Quality As Integer
    Protected AttachSTEPFile As Boolean
    Protected ExportAnnotations As Boolean
    Protected ExportWorkFeatures As Boolean
    Protected Publish3d As Boolean
    Protected AllColorsAsBlack As Boolean
    Protected RemoveLineWeights As Boolean
    Protected AllSheets As Boolean
    Protected ExportBodyNames As Boolean
    Protected SpecifiedIniFile As String
    Protected AutoCADVersion As String
    Protected VectorResolution As String
    Protected STEPType As String
    'options
    Protected Const IDWRegkey As String = "Include .idw"
    Protected Const DWGRegKey As String = "Include .dwg"
    Protected Const IPTRegKey As String = "Include .ipt"
    Protected Const IAMRegKey As String = "Include .iam"
    Protected Const IPNRegKey As String = "Include .ipn"
    Protected Const embedRegKey As String = "Embed"
    Protected Const AttachToInventorFileRegKey As String = "AttachToInventorFile"
    Protected Const SameFolderAsFileRegKey As String = "SameFolderAsFile"
    Protected Const FixedFolderRegKey As String = "FixedFolder"
    Protected Const MirrorFolderRegKey As String = "MirrorFolder"
    Protected Const FileNameIdenticalRegKey As String = "FileNameIdentical"
    Protected Const FileNameRevisionRegKey As String = "FileNameRevision"
    Protected Const FileNameBuildFromiPropertiesRegKey As String = "FileNameBuildFromiProperties"
    Protected Const FileNameBuildFromiPropertiesValueRegKey As String = "FileNameBuildFromiPropertiesValue"
    Protected Const NotifyAfterExportRegKey As String = "NotifyAfterExport"
    Protected Const OverwriteSimilarRegKey As String = "OverwriteSimilar"
    Protected Const QualityRegKey As String = "Quality"
    Protected Const AttachSTEPFileRegKey As String = "AttachSTEPFile"
    Protected Const ExportAnnotationsRegKey As String = "ExportAnnotations"
    Protected Const ExportWorkFeaturesRegKey As String = "ExportWorkFeatures"
    Protected Const Publish3dRegKey As String = "Publish3d"
    Protected Const AllColorsAsBlackRegKey As String = "AllColorsAsBlack"
    Protected Const RemoveLineWeightsRegKey As String = "RemoveLineWeights"
    Protected Const AllSheetsRegKey As String = "AllSheets"
    Protected Const ExportBodyNamesRegKey As String = "ExportBodyNames"
    Protected Const SpecifiedIniFileRegKey As String = "SpecifiedIniFile"
    Protected Const AutoCADVersionRegKey As String = "AutoCADVersion"
    Protected Const VectorResolutionRegKey As String = "VectorResolution"
    Protected Const STEPTypeRegKey As String = "STEPType"
    Protected helpbookmark As String = "Auto Export Help"

    ''' <summary>
    ''' regpath must be set before GetSettings, because the whole override chain reads its values
    ''' from it; for example, regarea Software\Tool\ with type AUTODWF gives Software\Tool\AUTODWF.
    ''' </summary>
    Public Sub New(ByVal exportType As Translator.TranslatorType, regarea As String)
        fileExportType = exportType
        regpath = regarea + exportType.ToString
        GetSettings()
        autosave = False
    End Sub

    ''' <summary>
    ''' Button click handler: updates the status bar, then runs the export only when the base Level
    ''' check returns True, stopping this command first if it is still marked as running.
    ''' </summary>
    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        m_application.StatusBarText = "Fenravia Toolkit for Inventor - Exporting " + fileExportType.ToString + " File."
        If MyBase.Level() Then
            If m_commandIsRunning Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    ''' <summary>
    ''' Builds a new translator for the active document (the saved one on save) on every run. Subclasses call this
    ''' first, then set their own translator options, then call Translate.
    ''' </summary>
    Public Overrides Sub ExecuteCommand()
        ' During a save, the document comes from the event and need not be the active one; a
        ' button run uses whatever document is active.
        Dim odoc As Document = If(autosave, savingDocument, m_application.ActiveDocument)
        sourcefile = odoc.FullFileName
        ' CalcPublishName returns an empty string when the mirror-folder option finds no
        ' workspace, and the translator is then built with that empty publish name.
        publishfile = CalcPublishName(odoc.FullFileName, odoc)
        exportTranslator = New Translator(fileExportType, m_application) With {
            .SourceFilename = sourcefile,
            .PublishFilename = publishfile
        }
    End Sub

    ''' <summary>
    ''' Runs the translator built by ExecuteCommand, so ExecuteCommand must have run first in the
    ''' same call. A True result shows the output path in the status bar; any other result reports
    ''' failure.
    ''' </summary>
    Public Overridable Sub Translate()
        If exportTranslator.Translate(AttachToInventorFile, embed, OverwriteSimilar) Then
            m_application.StatusBarText = "Fenravia Toolkit for Inventor - Exporting " + publishfile + " Complete."
            ' The notification appears only when autosave is False, which means only for runs
            ' started from the button, since the save handler keeps autosave True until its export
            ' returns.
            If autosave = False And NotifyAfterExport = True Then
                Dim msg As String = "The following file has been auto-exported during save:" + vbCrLf + publishfile
                Dim filterext As String = System.IO.Path.GetExtension(sourcefile)
                Dim includeext As Boolean = True
                Dim checkext As Boolean = includeext
                msg += vbCrLf + vbCrLf + "to prevent future notifications for auto-export, please untick the 'notify' box in the Fenravia Toolkit options form."
                ' The dialog receives the output folder and file name separately, split from
                ' publishfile.
                Dim filedialog As New NotifyForm(m_application, msg, includeext, checkext, System.IO.Path.GetDirectoryName(publishfile), System.IO.Path.GetFileName(publishfile))
                filedialog.ShowDialog()
            End If
        Else
            m_application.StatusBarText = "Fenravia Toolkit for Inventor - Exporting " + fileExportType.ToString + " File Failed."
        End If
    End Sub

    ''' <summary>
    ''' Inventor raises this both before and after each save. The export runs in only one of the two
    ''' phases, chosen by AttachToInventorFile, so a save produces at most one export.
    ''' </summary>
    Public Overrides Sub AppEvent_OnSaveDocument_Handler(DocumentObject As _Document, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        Dim IsValidDocument As Boolean = False
        ' Only document kinds whose include option is ticked qualify; any other document type
        ' leaves IsValidDocument False.
        Select Case DocumentObject.DocumentType
            Case DocumentTypeEnum.kAssemblyDocumentObject
                IsValidDocument = IAM
            Case DocumentTypeEnum.kDrawingDocumentObject
                ' Drawings are split by extension, ignoring case: a .dwg drawing follows the DWG
                ' option, and any other drawing, such as .idw, follows IDW.
                IsValidDocument = If(LCase(System.IO.Path.GetExtension(DocumentObject.FullFileName)) = ".dwg", DWG, IDW)
            Case DocumentTypeEnum.kPartDocumentObject
                IsValidDocument = IPT
            Case DocumentTypeEnum.kPresentationDocumentObject
                IsValidDocument = IPN
        End Select
        If IsValidDocument Then
            ' Set before ExecuteCommand is called, because it reads autosave and savingDocument to
            ' choose the document.
            autosave = True
            savingDocument = CType(DocumentObject, Document)
            ' With AttachToInventorFile the export runs in the before phase; otherwise it runs
            ' after the file is written.
            If BeforeOrAfter = EventTimingEnum.kBefore Then
                If AttachToInventorFile Then
                    ExecuteCommand()
                End If
            Else
                If AttachToInventorFile = False Then
                    ExecuteCommand()
                End If
            End If
        End If
        ' Reset on every exit, including when no export ran, so a later button run uses the active
        ' document.
        autosave = False
    End Sub

    ''' <summary>
    ''' Loads the general options from HKEY_CURRENT_USER under regpath, with the third argument as
    ''' the default. A user with nothing stored therefore starts with same-folder output, identical
    ''' names and no document type enabled.
    ''' </summary>
    Protected Overridable Sub GetSettings()
        IDW = CBool(RegistryUtils.ReadRegistry(regpath, IDWRegkey, False, RegistryHive.CurrentUser))
        DWG = CBool(RegistryUtils.ReadRegistry(regpath, DWGRegKey, False, RegistryHive.CurrentUser))
        IPT = CBool(RegistryUtils.ReadRegistry(regpath, IPTRegKey, False, RegistryHive.CurrentUser))
        IAM = CBool(RegistryUtils.ReadRegistry(regpath, IAMRegKey, False, RegistryHive.CurrentUser))
        IPN = CBool(RegistryUtils.ReadRegistry(regpath, IPNRegKey, False, RegistryHive.CurrentUser))
        AttachToInventorFile = CBool(RegistryUtils.ReadRegistry(regpath, AttachToInventorFileRegKey, False, RegistryHive.CurrentUser))
        embed = CBool(RegistryUtils.ReadRegistry(regpath, embedRegKey, False, RegistryHive.CurrentUser))
        SameFolderAsFile = CBool(RegistryUtils.ReadRegistry(regpath, SameFolderAsFileRegKey, True, RegistryHive.CurrentUser))
        ' Folder and template strings default to the text False, the marker CalcPublishName tests
        ' for.
        FixedFolder = CStr(RegistryUtils.ReadRegistry(regpath, FixedFolderRegKey, "False", RegistryHive.CurrentUser))
        MirrorFolder = CStr(RegistryUtils.ReadRegistry(regpath, MirrorFolderRegKey, "False", RegistryHive.CurrentUser))
        FileNameIdentical = CBool(RegistryUtils.ReadRegistry(regpath, FileNameIdenticalRegKey, True, RegistryHive.CurrentUser))
        FileNameRevision = CBool(RegistryUtils.ReadRegistry(regpath, FileNameRevisionRegKey, False, RegistryHive.CurrentUser))
        FileNameBuildFromiProperties = CBool(RegistryUtils.ReadRegistry(regpath, FileNameBuildFromiPropertiesRegKey, False, RegistryHive.CurrentUser))
        FileNameBuildFromiPropertiesValue = CStr(RegistryUtils.ReadRegistry(regpath, FileNameBuildFromiPropertiesValueRegKey, "False", RegistryHive.CurrentUser))
        NotifyAfterExport = CBool(RegistryUtils.ReadRegistry(regpath, NotifyAfterExportRegKey, False, RegistryHive.CurrentUser))
        OverwriteSimilar = CBool(RegistryUtils.ReadRegistry(regpath, OverwriteSimilarRegKey, False, RegistryHive.CurrentUser))
    End Sub

    ''' <summary>
    ''' Copies the accepted form values into the fields first, then writes each one to the registry,
    ''' so memory and stored settings agree after OK.
    ''' </summary>
    Protected Overridable Sub SetSettings(fileexportoptions As FileExportOptionsForm)
        With fileexportoptions
            IDW = .IDW
            DWG = .DWG
            IPT = .IPT
            IAM = .IAM
            IPN = .IPN
            AttachToInventorFile = .AttachToInventorFile
            SameFolderAsFile = .SameFolderAsFile
            FixedFolder = .FixedFolder
            MirrorFolder = .MirrorFolder
            FileNameIdentical = .FileNameIdentical
            FileNameRevision = .FileNameRevision
            FileNameBuildFromiProperties = .FileNameBuildFromiProperties
            FileNameBuildFromiPropertiesValue = .FileNameBuildFromiPropertiesValue
            NotifyAfterExport = .NotifyAfterExport
            OverwriteSimilar = .OverwriteSimilar
        End With
        RegistryUtils.WriteRegistry(regpath, IDWRegkey, IDW, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, DWGRegKey, DWG, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, IPTRegKey, IPT, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, IAMRegKey, IAM, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, IPNRegKey, IPN, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, AttachToInventorFileRegKey, AttachToInventorFile, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, embedRegKey, embed, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, SameFolderAsFileRegKey, SameFolderAsFile, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, FixedFolderRegKey, FixedFolder, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, MirrorFolderRegKey, MirrorFolder, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, FileNameIdenticalRegKey, FileNameIdentical, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, FileNameRevisionRegKey, FileNameRevision, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, FileNameBuildFromiPropertiesRegKey, FileNameBuildFromiProperties, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, FileNameBuildFromiPropertiesValueRegKey, FileNameBuildFromiPropertiesValue, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, NotifyAfterExportRegKey, NotifyAfterExport, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, OverwriteSimilarRegKey, OverwriteSimilar, RegistryHive.CurrentUser)
    End Sub

    ''' <summary>
    ''' Handler for the options action: builds a new form, fills it through the overridable
    ''' InitialiseForm, and saves only when the dialog returns OK; Cancel leaves the fields and
    ''' registry unchanged.
    ''' </summary>
    Friend Sub Options(sender As Object, e As EventArgs)
        ' Any exception while building, showing or saving is caught and discarded without a
        ' message.
        Try
            fileExportOptions = New FileExportOptionsForm(m_application, fileExportType.ToString, Me)
            InitialiseForm(fileExportOptions)
            If fileExportOptions.ShowDialog = DialogResult.OK Then
                SetSettings(fileExportOptions)
            End If
            fileExportOptions.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pushes the current general options into the form and hides every format-specific group box.
    ''' Each subclass calls this first and then shows its own group, because the hiding here would
    ''' undo a group made visible earlier.
    ''' </summary>
    Protected Overridable Sub InitialiseForm(fileExportOptions As FileExportOptionsForm)
        fileExportOptions.IDW = IDW
        fileExportOptions.DWG = DWG
        fileExportOptions.IPT = IPT
        fileExportOptions.IAM = IAM
        fileExportOptions.IPN = IPN
        fileExportOptions.AttachToInventorFile = AttachToInventorFile
        fileExportOptions.SameFolderAsFile = SameFolderAsFile
        fileExportOptions.FixedFolder = FixedFolder
        fileExportOptions.MirrorFolder = MirrorFolder
        fileExportOptions.FileNameIdentical = FileNameIdentical
        fileExportOptions.FileNameRevision = FileNameRevision
        fileExportOptions.FileNameBuildFromiProperties = FileNameBuildFromiProperties
        fileExportOptions.FileNameBuildFromiPropertiesValue = FileNameBuildFromiPropertiesValue
        fileExportOptions.NotifyAfterExport = NotifyAfterExport
        fileExportOptions.OverwriteSimilar = OverwriteSimilar
        With fileExportOptions
            .GroupBoxPDF.Visible = False
            .GroupBox3DDWG.Visible = False
            .GroupBox3DPDF.Visible = False
            .GroupBoxDWG.Visible = False
            .GroupBoxSAT.Visible = False
            .GroupBoxSTEP.Visible = False
            .GroupBoxDWF.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Builds folder\name.extension for the export. The folder is the source folder when
    ''' SameFolderAsFile or AttachToInventorFile is set, otherwise FixedFolder, otherwise the mirror
    ''' folder. With none of these set, publishFolder stays empty and the result starts with a
    ''' backslash.
    ''' </summary>
    Private Function CalcPublishName(sourceFileName As String, odoc As Document) As String
        Dim publishFolder As String = ""
        Dim publishFileName As String = ""
        If SameFolderAsFile = True Or AttachToInventorFile = True Then
            publishFolder = System.IO.Path.GetDirectoryName(sourceFileName)
        ElseIf FixedFolder <> "False" Then
            publishFolder = FixedFolder
            ' CreateDirectory also creates missing parent folders and does nothing when the folder
            ' already exists.
            System.IO.Directory.CreateDirectory(publishFolder)
        ElseIf MirrorFolder <> "False" Then
            publishFolder = GetMirrorFolderLocation(MirrorFolder, System.IO.Path.GetDirectoryName(sourceFileName), "Fenravia Toolkit - Auto " + fileExportType.ToString + " Export")
            ' With no workspace in the active project, the whole result is an empty string rather
            ' than a partial path.
            If publishFolder = "" Then Return ""
            If System.IO.Directory.Exists(publishFolder) = False Then
                System.IO.Directory.CreateDirectory(publishFolder)
            End If
        End If
        If FileNameIdentical = True Then
            publishFileName = System.IO.Path.GetFileNameWithoutExtension(sourceFileName)
        ElseIf FileNameRevision = True Then
            ' Example: part1.ipt with Revision Number B gives part1-B; an empty or unreadable
            ' revision falls back to part1.
            Dim revision As String = GetRevisionNumberProp(odoc, fileExportType.ToString, sourceFileName)
            If revision <> String.Empty Then
                publishFileName = System.IO.Path.GetFileNameWithoutExtension(sourceFileName) + "-" + revision
            Else
                publishFileName = System.IO.Path.GetFileNameWithoutExtension(sourceFileName)
            End If
        ElseIf FileNameBuildFromiProperties = "True" Then
            publishFileName = FileNameBuildFromiPropertiesValue
            ' Example: the template <Part Number>_<Revision Number> splits on < into an empty
            ' string, Part Number>_ and Revision Number>.
            Dim CleanList As List(Of String) = Split(publishFileName, "<").ToList
            'Clean up empty strings and stringbuilded tags
            For i As Integer = CleanList.Count - 1 To 0 Step -1
                Dim s As String = CleanList.Item(i)
                ' Blank entries and those without > are dropped, and the rest are cut at >,
                ' leaving Part Number and Revision Number. The loop runs backward so RemoveAt does
                ' not shift entries still to be visited.
                If String.IsNullOrWhiteSpace(s) = False AndAlso s.IndexOf(">") >= 0 Then
                    CleanList(i) = s.Substring(0, s.IndexOf(">"))
                Else
                    CleanList.RemoveAt(i)
                End If
            Next
            'Convert to Dictionary
            Dim TagsDictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)
            For Each item As String In CleanList
                ' Every tag starts as NOT-FOUND, so a tag the property lookup leaves unchanged
                ' appears as that text in the name. A tag used twice in the template makes Add
                ' throw, since dictionary keys must be unique.
                TagsDictionary.Add(item, "NOT-FOUND")
            Next
            'Create dictionary of replacements
            InventorProperty.GetPropertyValuesGeneral(odoc, TagsDictionary, sourceFileName)
            'Replace tags in filename
            For Each KeyValue As KeyValuePair(Of String, String) In TagsDictionary
                ' Each <tag> is replaced by its value; for example, <Part Number> 1234 and
                ' <Revision Number> B give 1234_B. Text outside tags is kept as written.
                publishFileName = publishFileName.Replace("<" + KeyValue.Key + ">", KeyValue.Value)
            Next
        End If

        ' When no filename rule is set, the name part is empty, giving folder\.extension; the
        ' extension comes from Translator.FileExtension for this export type.
        Return publishFolder + "\" + publishFileName + "." + Translator.FileExtension(fileExportType)
    End Function

    ''' <summary>
    ''' Maps the source folder into TargetRoot by removing the active project's workspace path from
    ''' it: workspace C:\Work, source C:\Work\Proj\A and root D:\Mirror give D:\Mirror\Proj\A.
    ''' </summary>
    Public Function GetMirrorFolderLocation(TargetRoot As String, CurrentFolder As String, Title As String) As String
        Dim workspaceFolder As String = m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath
        If workspaceFolder = "" Then
            MsgBox("There is currently no workspace location defined in the active Inventor project file. This must be corrected before proceeding - exiting now...", , Title)
            Return ""
        End If
        ' Replace removes every occurrence, matching case exactly; a source folder outside the
        ' workspace is appended whole to TargetRoot.
        Dim targetFolder As String = CurrentFolder.Replace(workspaceFolder, "")
        targetFolder = TargetRoot + targetFolder
        Return targetFolder
    End Function

    ''' <summary>
    ''' Reads the Revision Number entry from the document's property set with this GUID. Any
    ''' failure, such as a missing set or property, shows a message and returns an empty string,
    ''' which CalcPublishName treats as no revision.
    ''' </summary>
    Function GetRevisionNumberProp(oDoc As Document, ToolName As String, DocFileName As String) As String
        Dim revNumber As String = ""
        Try
            revNumber = CStr(oDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Revision Number").Value)
        Catch ex As Exception
            MsgBox("Unable to obtain the 'Revision Number' iProperty from document " + DocFileName + " - Revision Number will not be appended to the filename of the exported " + ToolName + " file. Please contact your CAD administrator for assistance.", , "Fenravia Toolkit - Auto " + ToolName + " Export")
            Return ""
        End Try
        Return revNumber
    End Function

End Class
