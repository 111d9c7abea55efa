' Copies a template assembly and the files it references into new numbered folders and places each
' copy in the active assembly, mating the template's chosen workpoints to workpoints picked in a
' grounded layout part. The public CopyDesign checks the session and the template, then gathers
' settings through two forms. ICopyMainOps collects the template points, PlaceFirst places the
' first copy, and RepeatableOperations adds more copies one at a time or as a computed grid. Each
' placement runs the private CopyDesign, HandleDocumentDescriptor, ReplaceRef and GetNewFileName
' chain, then PlaceAndConstrain, inside its own global transaction. Cleanup closes the opened
' documents and clears the undo history.
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Class ICopy
    ''' <summary>
    ''' Inventor application handed in by the constructor. Every document, pick, view and
    ''' transaction call in the class goes through it, so it must be set before any other member
    ''' runs.
    ''' </summary>
    Dim ThisApplication As Inventor.Application = Nothing
    ''' <summary>
    ''' Caption for message boxes and forms. It is also the name of every global transaction started
    ''' by PerformanceStart and of the preview client graphics set in RepeatableOperations.
    ''' </summary>
    Private Const Title As String = "Fenravia iCopy"
    ''' <summary>
    ''' Passed only to FormFileNaming.
    ''' </summary>
    Private Const AppName As String = "Fenravia.InventorToolkit"
    ''' <summary>
    ''' The seven fields from here to placementViewRep are the persisted user settings. GetSettings
    ''' fills them from the current-user registry, FormFileNaming edits them, and SetSettings writes
    ''' them back only after that form returns OK.
    ''' </summary>
    Dim folderBaseName As String
    Dim projectNo As String
    Dim fileSuffix As String
    Dim adaptivityInitiallyOff As Boolean
    Dim skipRebuildUntilFinished As Boolean
    Dim placementLOD As String
    Dim placementViewRep As String
    ''' <summary>
    ''' Set by the creator. When True, RepeatableOperations takes the grid-array path and PlaceFirst
    ''' offers another round with 'Continue placing?'. When False, further placements are picked one
    ''' at a time.
    ''' </summary>
    ReadOnly multiple As Boolean
    ''' <summary>
    ''' Registry key path for the settings, built once in the constructor. It is held as Object, so
    ''' each registry call converts it with CStr.
    ''' </summary>
    ReadOnly regArea As Object
    ''' <summary>
    ''' Calling command, forwarded unchanged to every form this class shows.
    ''' </summary>
    ReadOnly sendercommand As Fenravia.InventorToolkit.Base.CustomCommand

    ''' <summary>
    ''' Stores the collaborators, builds the settings key and loads the settings at once. The fields
    ''' therefore already hold stored or default values when CopyDesign first shows them in
    ''' FormFileNaming.
    ''' </summary>
    Sub New(ThisApplicationRec As Inventor.Application, multi As Boolean, regpath As String, callingcommand As Fenravia.InventorToolkit.Base.CustomCommand)
        sendercommand = callingcommand
        ThisApplication = ThisApplicationRec
        multiple = multi
        ' Plain concatenation with no separator added. A regpath ending in a backslash gives a
        ' child key named iCopy beneath it; without the backslash, the text joins the last key
        ' name.
        regArea = regpath & "iCopy"
        GetSettings()
    End Sub

    ''' <summary>
    ''' Reads each value from HKEY_CURRENT_USER, with a default for a missing value. On a first run
    ''' this gives folder base 'iCOPY', project '001', an empty suffix, both flags True, and
    ''' 'Master' for both level of detail and view representation.
    ''' </summary>
    Private Sub GetSettings()
        folderBaseName = CStr(RegistryUtils.ReadRegistry(CStr(regArea), "FolderBaseName", "iCOPY", RegistryHive.CurrentUser))
        projectNo = CStr(RegistryUtils.ReadRegistry(CStr(regArea), "ProjectNo", "001", RegistryHive.CurrentUser))
        fileSuffix = CStr(RegistryUtils.ReadRegistry(CStr(regArea), "FileSuffix", "", RegistryHive.CurrentUser))
        adaptivityInitiallyOff = CBool(RegistryUtils.ReadRegistry(CStr(regArea), "AdaptivityInitiallyOff", True, RegistryHive.CurrentUser))
        skipRebuildUntilFinished = CBool(RegistryUtils.ReadRegistry(CStr(regArea), "SkipRebuildUntilFinished", True, RegistryHive.CurrentUser))
        placementLOD = CStr(RegistryUtils.ReadRegistry(CStr(regArea), "PlacementLOD", "Master", RegistryHive.CurrentUser))
        placementViewRep = CStr(RegistryUtils.ReadRegistry(CStr(regArea), "PlacementViewRep", "Master", RegistryHive.CurrentUser))
    End Sub

    ''' <summary>
    ''' Writes the same seven value names that GetSettings reads, so a saved value is picked up the
    ''' next time this class is constructed.
    ''' </summary>
    Private Sub SetSettings()
        RegistryUtils.WriteRegistry(CStr(regArea), "FolderBaseName", folderBaseName, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "ProjectNo", projectNo, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "FileSuffix", fileSuffix, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "AdaptivityInitiallyOff", adaptivityInitiallyOff, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "SkipRebuildUntilFinished", skipRebuildUntilFinished, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "PlacementLOD", placementLOD, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(CStr(regArea), "PlacementViewRep", placementViewRep, RegistryHive.CurrentUser)
    End Sub

    ''' <summary>
    ''' Entry point; the order of checks matters. The active document must be a saved assembly, and
    ''' the chosen template must be an .iam that is not already open. The template is then opened
    ''' and checked for missing references and sick features. The reuse form and the output folder
    ''' dialog follow. Settings are saved and ICopyMainOps runs only after FormFileNaming returns
    ''' OK. Each cancel path closes the template through Cleanup.
    ''' </summary>
    Public Sub CopyDesign()
        ' Starts at 1 and travels by reference through ICopyMainOps into PlaceFirst and
        ' RepeatableOperations as OperationCounter.
        Dim noOfAsmsPlaced As Integer = 1
        Dim sourceAsmName As String = ""
        ' Nothing assigns this before the check further down, so the output folder dialog is
        ' always shown.
        Dim targetFolder As String = ""
        Dim BadSelection As Boolean = True

        '******************Check the command is being run in the target assembly before proceeding *******************************
        Dim activeAsm As AssemblyDocument = Nothing
        Try
            ' Assigning to an AssemblyDocument variable throws when the active edit document is a
            ' part or drawing. That exception is what sends other document types to the Catch
            ' message.
            activeAsm = ThisApplication.ActiveEditDocument
        Catch
            MsgBox("This tool is designed to automate the placement of iCopy assemblies in a GA layout." & vbLf & _
                   "It can only be used in an assembly document. Please read the instruction documentation and try again.", _
                   MsgBoxStyle.Information, Title.Replace("_", " "))
            Exit Sub
        End Try

        ' A never-saved assembly has no folder. Both the template dialog and the output folder
        ' dialog start in the directory of its FullFileName.
        If activeAsm.FileSaveCounter = 0 Then
            MsgBox("You must save the assembly before continuing", vbOKOnly, Title)
            Exit Sub
        End If


        '******************Ask the user which design they want to copy************************************
Restart:
        ' The Restart label sits above the dialog construction, so every rejected pick builds and
        ' shows a fresh dialog. Only a cancel leaves the method from here.
        Dim oOFD As New OpenFileDialog()
        oOFD.Title = "Please select iCopy Template..."
        oOFD.InitialDirectory = System.IO.Path.GetDirectoryName(ThisApplication.ActiveEditDocument.FullFileName)
        oOFD.Filter = "All files (*.*)|*.*|All files (*.iam*)|*.iam*"
        ' FilterIndex is 1-based, so 2 preselects the '*.iam*' entry rather than all files.
        oOFD.FilterIndex = 2
        oOFD.RestoreDirectory = True
        oOFD.Multiselect = False
        If oOFD.ShowDialog() = DialogResult.OK Then
            sourceAsmName = oOFD.FileName

            ' Every exit after the template is opened closes it through Cleanup, so a template the
            ' user already has open is refused here rather than shared. The name comparison is
            ' exact and case-sensitive.
            For Each oDoc As Document In ThisApplication.Documents
                If oDoc.FullFileName = sourceAsmName Then
                    MsgBox("The selected file is already open in Inventor. Please close it and retry...", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
                    Exit Sub
                End If
            Next

            ' EndsWith here is case-sensitive, so a name ending in upper-case '.IAM' is also sent
            ' back to the dialog.
            If Not sourceAsmName.EndsWith(".iam") Then
                MsgBox("Please select an 'iCopy Ready' Inventor assembly file to proceed...", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
            Else
                BadSelection = False
            End If

            If BadSelection Then
                GoTo Restart
            End If
        Else
            Exit Sub
        End If


        ' SilentOperation is on only around the open call, suppressing prompts while the template
        ' loads, and is switched off directly after.
        ThisApplication.SilentOperation = True
        'Open the top level assembly
        Dim IAMDesignViewRepresentation As String = ThisApplication.FileManager.GetLastActiveDesignViewRepresentation(sourceAsmName)
        Dim IAMNameValueMap As NameValueMap = ThisApplication.TransientObjects.CreateNameValueMap
        IAMNameValueMap.Add("DesignViewRepresentation", IAMDesignViewRepresentation)

        Dim iCopyAsmTopLevel As AssemblyDocument = ThisApplication.Documents.OpenWithOptions(sourceAsmName & "<Master>", IAMNameValueMap, True)
        ThisApplication.SilentOperation = False
        ' Fit acts on the active view, which after the visible open shows the template.
        ThisApplication.ActiveView.Fit(True)

        'Check for missing references
        If CheckForMissingReferences(iCopyAsmTopLevel) Then
            MsgBox("This assembly contains missing (unresolved) links and cannot be used for this operation." & vbLf & vbLf & _
                   "Please resolve this before trying again." & vbLf & vbLf & _
                   "This may be due to the current Inventor project file being incorrect.",
                   MsgBoxStyle.OkOnly, Title.Replace("_", " "))
            Cleanup(iCopyAsmTopLevel, activeAsm, Nothing)
            Exit Sub
        End If

        'Check for sick features
        Dim sickFeaturesCheckResult As String = CheckForSickFeatures(iCopyAsmTopLevel)
        ' A non-empty string means some part feature is unhealthy. Answering Yes cancels through
        ' Cleanup; answering No continues with the template as it is.
        If sickFeaturesCheckResult <> "" Then
            If MsgBox(sickFeaturesCheckResult & vbLf & vbLf & _
                      "You can still proceed, but it is not recommended, as the sick feature may cause errors when placing into the assembly." & vbLf & vbLf & _
                      "Cancel and fix the error before trying again? (The assembly will remain open for your diagnosis).",
                      MsgBoxStyle.Question + MsgBoxStyle.YesNo, Title.Replace("_", " ")) = MsgBoxResult.Yes Then
                Cleanup(iCopyAsmTopLevel, activeAsm, Nothing)
                Exit Sub
            End If
        End If

        ' File name without extension. It becomes the SourceAsmName prefix of every copied
        ' top-level assembly name; for example, 'Frame' gives 'Frame-<suffix>-<project>-<n>.iam'
        ' in the private CopyDesign.
        Dim iCopyTemplate As String = System.IO.Path.GetFileNameWithoutExtension(sourceAsmName)
        ' Forms opened later are positioned from the active view's left and top, which at this
        ' point belong to the template's view.
        Dim iCopyFormLeft As Integer = ThisApplication.ActiveView.Left
        Dim iCopyFormTop As Integer = ThisApplication.ActiveView.Top

        ' Shared with ReuseReplaceForm and later read by ReplaceRef. ReplaceRef copies a
        ' referenced file only when its full source name is missing from this dictionary or is
        ' mapped to 'Copy'.
        Dim copyReuseDict As New Dictionary(Of String, String)

        '(re)Launch the form for file naming and utils
        Dim oForm As New ReuseReplaceForm(ThisApplication, copyReuseDict, sourceAsmName, activeAsm, _
                                            iCopyAsmTopLevel, multiple, iCopyFormLeft, iCopyFormTop, _
                                            Title, sendercommand)
        oForm.ShowDialog()
        ' The form's DialogResult property is read after ShowDialog returns. Cancel closes the
        ' template and ends the run.
        If oForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Cleanup(iCopyAsmTopLevel, activeAsm, Nothing)
            Exit Sub
        End If


        If targetFolder = "" Then
            '***************ASK THE USER FOR THE DESIRED OUTPUT FOLDER *************************
            targetFolder = GetTargetFolderfromUser(folderBaseName, noOfAsmsPlaced)
            If targetFolder = "" Then
                Cleanup(iCopyAsmTopLevel, activeAsm, Nothing)
                Exit Sub
            End If
        End If

        '*******************SHOW FORM ENABLING USER TO MODIFY OUTPUT FILE NAMING/FOLDER SETTINGS*******************************
        Dim iCopyFilenameSetup As New FormFileNaming(iCopyFormLeft, iCopyFormTop, Title, folderBaseName, projectNo, _
                                                       fileSuffix, targetFolder, sourceAsmName, iCopyTemplate, _
                                                       adaptivityInitiallyOff, skipRebuildUntilFinished, AppName, placementLOD, placementViewRep, iCopyAsmTopLevel, activeAsm, sendercommand)
        ' Only an OK result copies the edited values back into the fields and persists them. Any
        ' other result leaves the stored settings untouched and closes the template.
        If iCopyFilenameSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
            With iCopyFilenameSetup
                folderBaseName = .FolderBaseName
                projectNo = .ProjectNo
                fileSuffix = .FileSuffix
                adaptivityInitiallyOff = .AdaptivityInitiallyOff
                skipRebuildUntilFinished = .SkipRebuildUntilFinished
                placementLOD = .PlacementLOD
                placementViewRep = .PlacementViewRep
            End With
            SetSettings()
        Else
            Cleanup(iCopyAsmTopLevel, activeAsm, Nothing)
            Exit Sub
        End If
        iCopyFilenameSetup.Dispose()

        ' The confirmed settings are passed as arguments, so the placement code works from these
        ' values rather than reading the fields again.
        ICopyMainOps(copyReuseDict, sourceAsmName, activeAsm, iCopyAsmTopLevel, multiple, folderBaseName, projectNo, _
                 fileSuffix, noOfAsmsPlaced, targetFolder, iCopyTemplate, adaptivityInitiallyOff, _
                skipRebuildUntilFinished, placementLOD, placementViewRep)
    End Sub

    ''' <summary>
    ''' True when any occurrence at any depth of the assembly reports a missing reference. The walk
    ''' itself is done by FindUnresolvedOccurrences.
    ''' </summary>
    Public Shared Function CheckForMissingReferences(AsmFile As AssemblyDocument) As Boolean
        If FindUnresolvedOccurrences(AsmFile.ComponentDefinition.Occurrences) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Depth-first walk that returns on the first missing reference. For example, if a top assembly
    ''' holds subassembly B and B's part C is missing, the nested call returns True and passes it
    ''' straight up. An exception while reading an occurrence's descriptor is ignored, and the walk
    ''' goes on to test whether that occurrence is an assembly to descend into.
    ''' </summary>
    Public Shared Function FindUnresolvedOccurrences(oOccs As ComponentOccurrences) As Boolean
        For Each oOcc As ComponentOccurrence In oOccs
            Dim t = oOcc.Name
            Try
                If oOcc.ReferencedDocumentDescriptor.ReferenceMissing Then
                    Return True
                End If
            Catch ex As Exception

            End Try
            ' Only assembly definitions have Occurrences, so recursion is limited to subassemblies
            ' and a part ends its branch.
            If oOcc.Definition.Document.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                If FindUnresolvedOccurrences(oOcc.Definition.Occurrences) Then Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Scans every document referenced at any depth, checking only parts. It returns a message
    ''' naming the first part that has a feature whose health is error, cannot compute, redundant or
    ''' unknown. An empty string means no part feature was in one of these states. When several
    ''' parts qualify, document order and feature order decide which one is named.
    ''' </summary>
    Public Shared Function CheckForSickFeatures(AsmFile As AssemblyDocument) As String
        For Each oDoc In AsmFile.AllReferencedDocuments
            Dim oFeat As PartFeature
            Dim oFeats As PartFeatures
            If oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                ' The cast to PartComponentDefinition holds because of the part type test just
                ' above.
                oFeats = CType(oDoc.ComponentDefinition, PartComponentDefinition).Features
                For Each oFeat In oFeats
                    If oFeat.HealthStatus = HealthStatusEnum.kInErrorHealth Then
                        Return "A feature in the following part file is currently 'sick' (contains errors): " & vbNewLine & vbNewLine & _
                               System.IO.Path.GetFileNameWithoutExtension(oDoc.FullDocumentName) & "."
                    ElseIf oFeat.HealthStatus = HealthStatusEnum.kCannotComputeHealth Then
                        Return "A feature in the following part file is currently 'sick' (contains errors): " & vbNewLine & vbNewLine & _
                               System.IO.Path.GetFileNameWithoutExtension(oDoc.FullDocumentName) & "."
                    ElseIf oFeat.HealthStatus = HealthStatusEnum.kRedundantHealth Then
                        Return "A feature in the following part file is currently 'sick' (contains errors): " & vbNewLine & vbNewLine & _
                               System.IO.Path.GetFileNameWithoutExtension(oDoc.FullDocumentName) & "."
                    ElseIf oFeat.HealthStatus = HealthStatusEnum.kUnknownHealth Then
                        Return "A feature in the following part file is currently 'sick' (contains errors): " & vbNewLine & vbNewLine & _
                               System.IO.Path.GetFileNameWithoutExtension(oDoc.FullDocumentName) & "."
                    End If
                Next
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Second phase of the run. Inside the open template, the user picks the workpoints that will
    ''' carry it: at least three, all in one part. Their names are captured and GA is activated
    ''' before PlaceFirst takes over. The Finally block runs on every exit, including a normal
    ''' return from PlaceFirst. So when the run ends, the template is closed, GA is rebuilt and the
    ''' transaction history is cleared.
    ''' </summary>
    Private Sub ICopyMainOps(DictCopyReuse As Dictionary(Of String, String), SourceAsmFileName As String, GA As AssemblyDocument, SourceAsmDoc As AssemblyDocument,
                                 multiple As Boolean, FolderBaseName As String,
                                 ProjectNo As String, FileSuffix As String, ByRef OperationCounter As Integer, _
                                 TargetFolder As String, SourceAsmName As String, AdaptivityInitiallyOff As Boolean, _
                                 SkipRebuildUntilFinished As Boolean, PlacementLOD As String, PlacementViewRep As String)
        Const iCopyStartFormTitleText As String = "Select the points that will be used to position and size this iCopy template in the target layout." & _
                                                " Note at least 3 points are typically required, all in the same part. Hit Escape key when all the required" & _
                                                " points have been selected." & vbLf & vbLf & _
                                                "If no workpoints are visible you will need to cancel and save the iCopy template with the required points visible."
        ' Declared outside the Try so the Finally block can close the form whichever path leaves
        ' the method.
        Dim oGeneralInstructionsForm As FormGeneralInstructions = Nothing

        Try
            ' Interaction is switched back on before picking, since CommandManager.Pick needs
            ' mouse input.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

            Dim FilenameCounter As Integer = 1
            Dim TargetDirectory As String = ""
            ' Used as a set of target file names for one copy. Its byte values are always 0, and
            ' the private CopyDesign clears it at the start of each copy.
            Dim iCopiedAsmFiles As New Dictionary(Of String, Byte)
            Dim TargetiCopyAsmFilename As String = ""
            Dim ScreenLeft As Integer = ThisApplication.ActiveView.Left
            Dim ScreenTop As Integer = ThisApplication.ActiveView.Top
            ' Passed by reference down the call chain, so each transaction returned by
            ' PerformanceStart is later ended through this same variable.
            Dim oTrans As Inventor.Transaction = Nothing
            Dim oTB As Inventor.TransientBRep = ThisApplication.TransientBRep
            Dim oTO As Inventor.TransientObjects = ThisApplication.TransientObjects
            Dim oTG As Inventor.TransientGeometry = ThisApplication.TransientGeometry
            Dim BadSelection As Boolean = True
            Dim TargetWPs As New List(Of Inventor.WorkPoint)
            Dim WP As Inventor.WorkPoint = Nothing
            Dim PickCounter As Integer = 1
            ' Becomes the document that owns the first picked workpoint. Later picks must come
            ' from this same document.
            Dim GridRefPartDoc As PartDocument = Nothing
            Dim CopiedLayoutDocumentDescriptor As DocumentDescriptor = Nothing

            oGeneralInstructionsForm = New FormGeneralInstructions(ScreenLeft, ScreenTop, iCopyStartFormTitleText, Title, sendercommand)
            oGeneralInstructionsForm.Opacity = 0.05
            oGeneralInstructionsForm.TopMost = True
            oGeneralInstructionsForm.Show()
            oGeneralInstructionsForm.Opacity = 0.7

            ' Repeats the pick sequence until at least three points are held. TargetWPs is not
            ' cleared between rounds: after picking two and answering Yes, one more pick brings
            ' the count to three and ends the loop.
            While BadSelection
                'Pick the workpoints for attachment
                Do
                    ' Pick returns Nothing when the user presses Esc, which ends this round of
                    ' picking.
                    WP = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPointFilter, "Please select work point number " & CStr(TargetWPs.Count + 1) & ", or Hit ESC when done")
                    If WP Is Nothing Then
                        Exit Do
                    End If
                    ' Duplicates are found by object identity. Yes jumps to End1st, skipping the
                    ' add so the same point number is asked for again. No cleans up and leaves.
                    For Each X As Inventor.WorkPoint In TargetWPs
                        If WP Is X Then
                            If MsgBox("You've already picked that workpoint!" & vbLf & vbLf & "Try again?", _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                Cleanup(SourceAsmDoc, GA, Nothing)
                                oGeneralInstructionsForm.Close()
                                oGeneralInstructionsForm.Dispose()
                                Exit Sub
                            Else
                                GoTo End1st
                            End If
                        End If
                    Next

                    'check all workpoints are in the same part file, and not an assembly file
                    If GridRefPartDoc Is Nothing Then
                        ' A workpoint's Parent is its component definition, so Parent.Document is
                        ' the owning file used for the same-file check.
                        GridRefPartDoc = WP.Parent.Document
                    Else
                        If WP.Parent.Document IsNot GridRefPartDoc Then
                            If MsgBox("The selected workpoint isn't contained in the same part file as the workpoint(s) you've already selected" & vbLf & vbLf & _
                                      "Try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                Cleanup(SourceAsmDoc, GA, Nothing)
                                oGeneralInstructionsForm.Close()
                                oGeneralInstructionsForm.Dispose()
                                Exit Sub
                            Else
                                GoTo End1st
                            End If
                        End If
                    End If

                    TargetWPs.Add(WP)
                    PickCounter = PickCounter + 1
                    WP = Nothing
End1st:
                Loop


                ' Zero points with Yes, or one or two points with Yes, keep BadSelection True and
                ' loop back. No at either prompt cleans up and leaves.
                If TargetWPs.Count = 0 Then
                    If MsgBox("No workpoints were selected - try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                        Cleanup(SourceAsmDoc, GA, Nothing)
                        oGeneralInstructionsForm.Close()
                        oGeneralInstructionsForm.Dispose()
                        Exit Sub
                    End If
                ElseIf TargetWPs.Count < 3 Then
                    If MsgBox("At least 3 workpoints need to be selected to fully position the components - try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                        Cleanup(SourceAsmDoc, GA, Nothing)
                        oGeneralInstructionsForm.Close()
                        oGeneralInstructionsForm.Dispose()
                        Exit Sub
                    End If
                    BadSelection = True
                Else
                    BadSelection = False
                End If
            End While

            ' Names are kept because PlaceAndConstrain finds the matching workpoints by name in
            ' each copied layout part, where these template objects do not exist.
            Dim targetWPsNames As New List(Of String)
            Dim linecounter As Integer = 0
            For Each WP In TargetWPs
                targetWPsNames.Add(WP.Name)
                linecounter += 1
            Next

            oGeneralInstructionsForm.Close()
            oGeneralInstructionsForm.Dispose()

            ' GA is activated so the picks in PlaceFirst happen in the target assembly, with the
            ' template still open in the background.
            GA.Activate()
            ' The template's workpoints go in as SourceWPS and their names as sourceWPSNames. The
            ' part that owns them becomes OrigLayoutPartFile in PlaceFirst.
            PlaceFirst(GA, ScreenLeft, ScreenTop, TargetWPs, targetWPsNames, oTG, _
                         SourceAsmDoc, oTrans, TargetFolder, _
                         FolderBaseName, FileSuffix, TargetDirectory, OperationCounter, _
                         FilenameCounter, ProjectNo, iCopiedAsmFiles, _
                         GridRefPartDoc, CopiedLayoutDocumentDescriptor, DictCopyReuse,
                         SourceAsmName, TargetiCopyAsmFilename, SourceAsmFileName, _
                         AdaptivityInitiallyOff, multiple, BadSelection, WP, oTB, SkipRebuildUntilFinished, PlacementLOD, _
                         PlacementViewRep)

        Catch ex As Exception
            ' Reports any exception from the picking or from the whole placement chain; the
            ' Finally block below still cleans up.
            MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & ex.Message.ToString,
                   MsgBoxStyle.Exclamation, Title)
        Finally
            If oGeneralInstructionsForm IsNot Nothing Then
                oGeneralInstructionsForm.Close()
                oGeneralInstructionsForm.Dispose()
            End If
            Cleanup(SourceAsmDoc, GA, Nothing)
            ClearAllTransactions()
        End Try

    End Sub


    ''' <summary>
    ''' Places the first copy. The user picks as many layout workpoints in GA as there are template
    ''' points, then the files are copied and the copy is mated. When the mates fail and the user
    ''' chooses to retry, the pick is repeated. The method then hands the same state to
    ''' RepeatableOperations, rebuilds GA, and in multiple mode may call itself for another round.
    ''' Many arguments are ByRef so that counters, the copied-file set and the layout descriptor
    ''' carry across these calls.
    ''' </summary>
    Private Sub PlaceFirst(ByRef GA As AssemblyDocument, ScreenLeft As Integer, ScreenTop As Integer, SourceWPS As List(Of Inventor.WorkPoint), _
                              sourceWPSNames As List(Of String), ByRef oTG As Inventor.TransientGeometry, _
                              SourceAsmDoc As AssemblyDocument, ByRef oTrans As Inventor.Transaction, _
                              TargetFolder As String, FolderBaseName As String, FileSuffix As String, _
                              TargetDirectory As String, ByRef OperationCounter As Integer, _
                              ByRef FilenameCounter As Integer, ProjectNo As String, _
                              ByRef DictCopiedFilenames As Dictionary(Of String, Byte), ByRef OrigLayoutPartFile As PartDocument, _
                              ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, _
                              ByRef DictCopyReuse As Dictionary(Of String, String), _
                              SourceAsmName As String, ByRef TargetAsmFilename As String, _
                              ByRef SourceAsmFileName As String, AdaptivityInitiallyOff As Boolean, _
                              multiple As Boolean, ByRef BadSelection As Boolean, _
                              ByRef WP As Inventor.WorkPoint, ByRef oTB As Inventor.TransientBRep, _
                              SkipRebuildUntilFinished As Boolean, PlacementLOD As String, PlacementViewRep As String)

        'Variables for layout
        Try
            GA.Activate()
            ' The part holding the template's workpoints. ReplaceRef compares every referenced
            ' file against its full name to remember which copied descriptor is the layout part.
            OrigLayoutPartFile = SourceWPS(0).Parent.Document
            Dim TargetWPs As New List(Of Inventor.WorkPoint)
            Dim targetWPsNames As New List(Of String)
            Dim TargetiCopyAsmDoc As AssemblyDocument = Nothing
            ' Starts as Nothing on each call. SelectGridPoints therefore sets it from the first
            ' pick and checks that this layout part is grounded at the origin.
            Dim GridRefPartDoc As PartDocument = Nothing
            Dim GADef As AssemblyComponentDefinition = GA.ComponentDefinition
            Dim GAOccs As ComponentOccurrences = GADef.Occurrences
            Dim GridPartDef As PartComponentDefinition = Nothing
            Dim GridWorkPoints As WorkPoints = Nothing
            Dim GridOcc As ComponentOccurrence = Nothing
            Dim BadConstraintRetry As Boolean = False
            ' Despite the name, False means keep trying. Only a successful placement sets it True
            ' and ends the loop.
            While BadConstraintRetry = False
                ' Both lists are emptied for each attempt, but GridRefPartDoc keeps its value, so
                ' a retry must pick from the same layout part.
                TargetWPs.Clear()
                targetWPsNames.Clear()

                Dim oGeneralInstructionsForm As New FormGeneralInstructions(ScreenLeft, ScreenTop, "Select the layout points to attach the first iCopy template to.", Title, sendercommand)
                oGeneralInstructionsForm.Opacity = 0.05
                oGeneralInstructionsForm.TopMost = True
                oGeneralInstructionsForm.Show()
                oGeneralInstructionsForm.Opacity = 0.7

                Try
                    ' 'FIRST' selects the cancel wording in SelectGridPoints. A False result means
                    ' the user cancelled, so the template and layout part are closed and the
                    ' method ends.
                    If Not SelectGridPoints(TargetWPs, SourceWPS, GridRefPartDoc, "FIRST", GADef, oTG) Then
                        oGeneralInstructionsForm.Close()
                        oGeneralInstructionsForm.Dispose()
                        Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                        Exit Sub
                    End If
                Catch ex As Exception
                    oGeneralInstructionsForm.Close()
                    oGeneralInstructionsForm.Dispose()
                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                    ' After cleanup, the exception is rethrown to this method's own Catch, which
                    ' reports it.
                    Throw
                End Try

                Dim linecounter2 As Integer = 0
                For Each WP In TargetWPs
                    targetWPsNames.Add(WP.Name)
                    linecounter2 += 1
                Next

                oGeneralInstructionsForm.Close()
                oGeneralInstructionsForm.Dispose()

                'Start the transaction so user can undo back to here
                oTrans = PerformanceStart(GA)

                ' Copies the template and its references into a fresh numbered folder. It returns
                ' the copy opened without a window, or Nothing when the folder cannot be created.
                TargetiCopyAsmDoc = CopyDesign(TargetFolder, FolderBaseName, TargetDirectory, FileSuffix, _
                                               FilenameCounter, ProjectNo, DictCopiedFilenames, _
                                               OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, _
                                               DictCopyReuse, SourceAsmName, TargetAsmFilename, _
                                               SourceAsmFileName, PlacementLOD, PlacementViewRep)
                ' Resolved once, after the first successful pick: the layout part's definition,
                ' its workpoints for lookup by name, and its first occurrence in GA. That
                ' occurrence supplies the proxies for the target side of each mate.
                If GridPartDef Is Nothing Then
                    GridPartDef = GridRefPartDoc.ComponentDefinition
                    GridWorkPoints = GridPartDef.WorkPoints
                    GridOcc = GAOccs.AllReferencedOccurrences(GridPartDef).Item(1)
                End If
                ' Nothing here comes only from a failure to create the directory in the private
                ' CopyDesign.
                If TargetiCopyAsmDoc Is Nothing Then
                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                    Exit Sub
                End If
                Dim OccCountBefore As Integer = GAOccs.Count
                If PlaceAndConstrain(TargetiCopyAsmDoc, GAOccs, TargetAsmFilename, oTG, _
                                     CopiedLayoutDocumentDescriptor, sourceWPSNames,
                                     GridWorkPoints, targetWPsNames, _
                                     GridOcc, GADef, FilenameCounter, GA, AdaptivityInitiallyOff, PlacementLOD, _
                                     PlacementViewRep) = "Failed" Then
                    ' Stays False so the loop asks for new target points. The last occurrence
                    ' in GA is deleted only when the placement above added it.
                    BadConstraintRetry = False
                    If MsgBox("Unable to constrain the iCopy template using the workpoints you selected. Please check the following:" & vbLf & vbLf & _
                              "1) Have you selected the points in the correct order?" & vbLf & vbLf & _
                              "2) Does the iCopy template allow itself to be constrained in that shape (for instance is the iCopy template always rectangular)?" & vbLf & vbLf & _
                              "3) Can the assembly be placed using the standard Inventor iCopy placement tool? If not please ensure that is has been modelled " & _
                              "correctly - please contact Fenravia for training assistance if required." & vbLf & vbLf & "Delete this placed assembly and try again?", _
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.Yes Then
                        If GAOccs.Count > OccCountBefore Then GAOccs.Item(GAOccs.Count).Delete()
                        ' Close(True) closes the copied document without saving. The files already
                        ' written to the numbered folder stay on disk.
                        TargetiCopyAsmDoc.Close(True)
                        GA.Update()
                    Else
                        Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                        Exit Sub
                    End If
                Else
                    ' Success ends the loop. FilenameCounter has already been advanced by
                    ' PlaceAndConstrain.
                    BadConstraintRetry = True
                End If
                ' The transaction is ended on both the success and retry paths. Each attempt,
                ' including the deletion of a failed copy, is therefore one undo step.
                PerformanceFinish(oTrans, False)
            End While

            ' Rebuild2 is passed True, so GA is rebuilt accepting errors and continuing.
            GA.Rebuild2(True)

            ' The Boolean multiple is turned into the 'Multiple' or 'Single' string that
            ' RepeatableOperations switches on. TargetWPs and the grid objects resolved above are
            ' passed so that the grid can be measured from the first placement.
            RepeatableOperations(GA, ScreenLeft, ScreenTop, SourceWPS, sourceWPSNames, oTG, SourceAsmDoc, oTrans, TargetFolder, FolderBaseName, FileSuffix, _
                                     TargetDirectory, OperationCounter, FilenameCounter, ProjectNo, DictCopiedFilenames, OrigLayoutPartFile, _
                                     CopiedLayoutDocumentDescriptor, DictCopyReuse, SourceAsmName, TargetAsmFilename, SourceAsmFileName, _
                                     AdaptivityInitiallyOff, If(multiple, "Multiple", "Single"), BadSelection, WP, oTB, SkipRebuildUntilFinished, TargetWPs, GridRefPartDoc, GADef, _
                                 targetWPsNames, TargetiCopyAsmDoc, GAOccs, GridOcc, GridWorkPoints, PlacementLOD, PlacementViewRep)

            GA.Rebuild2(True)
            GA.Update()

            ' Closes any transaction left open by the repeat phase, aborting it if End throws.
            If ThisApplication.TransactionManager.CurrentTransaction IsNot Nothing Then
                Try
                    ThisApplication.TransactionManager.CurrentTransaction.End()
                Catch
                    ThisApplication.TransactionManager.CurrentTransaction.Abort()
                End Try
            End If

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

            ' In multiple mode, Yes starts another first placement and grid by recursion, using
            ' the same template points and the running FilenameCounter. Each nested call's Finally
            ' block cleans up before the caller's does.
            If multiple Then
                If MsgBox("Continue placing?", _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                    Exit Sub
                Else
                    PlaceFirst(GA, ScreenLeft, ScreenTop, SourceWPS, sourceWPSNames, oTG, SourceAsmDoc, oTrans, _
                                                    TargetFolder, FolderBaseName, FileSuffix, TargetDirectory, OperationCounter, _
                                                    FilenameCounter, ProjectNo, DictCopiedFilenames, _
                                                    OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, DictCopyReuse, _
                                                    SourceAsmName, TargetAsmFilename, SourceAsmFileName, _
                                                    AdaptivityInitiallyOff, multiple, BadSelection, WP, oTB, SkipRebuildUntilFinished, _
                                                    PlacementLOD, PlacementViewRep)
                End If
            End If

        Catch ex As Exception
            MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & ex.Message.ToString,
                   MsgBoxStyle.Exclamation, Title)
        Finally
            ' Nothing is passed for the layout part, so Cleanup leaves it open. Cleanup still
            ' closes the template, rebuilds GA and clears the transaction history.
            Cleanup(SourceAsmDoc, GA, Nothing)
            ClearAllTransactions()
        End Try

    End Sub

    ''' <summary>
    ''' Places further copies after the first. In 'Single' mode it loops on full point picks until
    ''' the user finishes. In 'Multiple' mode it asks for a primary direction (two points, the first
    ''' on a point the first copy is attached to) and an optional secondary direction. It walks the
    ''' layout part's workpoints along these directions to build a grid of cell origins and
    ''' attachment points, previews the cells as spheres, and after confirmation copies and mates
    ''' one template per complete cell. Any other value does nothing.
    ''' </summary>
    Private Sub RepeatableOperations(ByRef GA As AssemblyDocument, ScreenLeft As Integer, ScreenTop As Integer, _
                              SourceWPS As List(Of Inventor.WorkPoint), _
                              sourceWPSNames As List(Of String), ByRef oTG As Inventor.TransientGeometry, _
                              SourceAsmDoc As AssemblyDocument, ByRef oTrans As Inventor.Transaction, _
                              TargetFolder As String, FolderBaseName As String, FileSuffix As String, _
                              TargetDirectory As String, ByRef OperationCounter As Integer, _
                              ByRef FilenameCounter As Integer, ProjectNo As String, _
                              ByRef DictCopiedFilenames As Dictionary(Of String, Byte), ByRef OrigLayoutPartFile As PartDocument, _
                              ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, _
                              ByRef DictCopyReuse As Dictionary(Of String, String), _
                              SourceAsmName As String, ByRef TargetAsmFilename As String, _
                              ByRef SourceAsmFileName As String, AdaptivityInitiallyOff As Boolean, _
                              SingOrMult As String, ByRef BadSelection As Boolean, _
                              ByRef WP As Inventor.WorkPoint, ByRef oTB As Inventor.TransientBRep, _
                              SkipRebuildUntilFinished As Boolean, ByRef TargetWPs As List(Of Inventor.WorkPoint), _
                              ByRef GridRefPartDoc As PartDocument, ByRef GADef As AssemblyComponentDefinition, _
                              ByRef TargetWPNames As List(Of String), ByRef TargetiCopyAsmDoc As AssemblyDocument, _
                              ByRef GAOccs As ComponentOccurrences, ByRef GridOcc As ComponentOccurrence, ByRef GridWorkPoints As WorkPoints,
                              PlacementLOD As String, PlacementViewRep As String)

        '******************PLACE REMANING COMPONENTS***********************************************************
        If SingOrMult = "Single" Then
            ' Stays True after each placement, whether it failed or not. The loop ends only when
            ' SelectGridPoints returns False.
            Dim CheckConstraints As Boolean = True

            While CheckConstraints
                TargetWPs.Clear()

                ' 'next' makes SelectGridPoints ask 'Finish placing components?' on Esc.
                ' GridRefPartDoc is already set, so every set of points must come from the layout
                ' part picked first.
                If Not SelectGridPoints(TargetWPs, SourceWPS, GridRefPartDoc, "next", GADef, oTG) Then
                    CheckConstraints = False
                    Exit While
                End If

                TargetWPNames.Clear()
                Dim linecounter4 As Integer = 0
                For Each WP In TargetWPs
                    TargetWPNames.Add(WP.Name)
                    linecounter4 += 1
                Next

                ' Each placement gets its own global transaction and therefore its own undo step.
                oTrans = PerformanceStart(GA)

                TargetiCopyAsmDoc = CopyDesign(TargetFolder, FolderBaseName, TargetDirectory, FileSuffix, _
                                                               FilenameCounter, ProjectNo, DictCopiedFilenames, _
                                                               OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, _
                                                               DictCopyReuse, SourceAsmName, TargetAsmFilename, _
                                                               SourceAsmFileName, PlacementLOD, PlacementViewRep)
                If TargetiCopyAsmDoc Is Nothing Then
                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                    Exit Sub
                End If

                Dim OccCountBefore As Integer = GAOccs.Count
                Dim CheckForConstraintBad As String = PlaceAndConstrain(TargetiCopyAsmDoc, GAOccs, TargetAsmFilename, oTG, _
                                                    CopiedLayoutDocumentDescriptor, sourceWPSNames, _
                                                    GridWorkPoints, TargetWPNames, GridOcc, GADef, _
                                                    FilenameCounter, GA, AdaptivityInitiallyOff, PlacementLOD, _
                                                    PlacementViewRep)
                ' Unlike in PlaceFirst, the transaction is ended before the failure prompt, so a
                ' deletion chosen there happens outside it.
                PerformanceFinish(oTrans, False)
                If CheckForConstraintBad = "Failed" Then
                    If MsgBox("Unable to constrain the iCopy template using the workpoints you selected. Please check the following:" & vbLf & vbLf & _
                              "1) Have you selected the points in the correct order?" & vbLf & _
                              "2) Does the iCopy template allow itself to be constrained in that shape (for instance is the iCopy template always rectangular)?" & vbLf & _
                              "3) Can the assembly be placed using the standard Inventor iCopy placement tool? If not please ensure that is has been modelled " & _
                              "correctly - please contact Fenravia for training assistance if required." & vbLf & vbLf & _
                              "Delete this placed assembly and try again?", _
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.Yes Then
                        ' Deletes the last occurrence in GA only when the placement above
                        ' added it.
                        If GAOccs.Count > OccCountBefore Then GAOccs.Item(GAOccs.Count).Delete()
                        TargetiCopyAsmDoc.Close(True)
                        CheckConstraints = True
                    Else
                        Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                        Exit Sub
                    End If
                Else
                    CheckConstraints = True
                End If

                ' When SkipRebuildUntilFinished is set, rebuilding is left to PlaceFirst's
                ' Rebuild2 after this method returns.
                If Not SkipRebuildUntilFinished Then
                    GA.Rebuild()
                End If
            End While

        Else
            Dim oPrimaryWPs As New List(Of Inventor.WorkPoint)
            Dim oPrimaryWPNames As New List(Of String)
            Dim oSecondaryWPs As New List(Of Inventor.WorkPoint)
            Dim oSecondaryWPNames As New List(Of String)

            ' Tolerance applied to each axis when matching coordinates below; it is also passed as
            ' Precision to GetOriginPointsUsing2Points.
            Dim oTolerance As Double = 0.00001
            Dim OriginPoint As Inventor.Point = Nothing
            ' Stays at 999 unless the origin pick matches one of TargetWPs. It then holds that
            ' point's position in the list.
            Dim OriginPointIndex As Integer = 999

            If SingOrMult = "Multiple" Then
                'multiple placement
                Dim oPrimaryDirectionHelperForm As New PrimaryDirectionHelperForm(ScreenLeft, ScreenTop, sendercommand, Title)
                oPrimaryDirectionHelperForm.Opacity = 0.05
                oPrimaryDirectionHelperForm.TopMost = True
                oPrimaryDirectionHelperForm.Show()
                oPrimaryDirectionHelperForm.Opacity = 0.7
                BadSelection = True

                Dim PickCounter As Integer = 1
                While BadSelection
                    'Pick the workpoints for attachment
                    Do While oPrimaryWPs.Count < 2
                        ' Exactly two primary points are taken; Esc ends the round early.
                        WP = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPointFilter, "Primary Direction Selection - Please select work point number " & CStr(oPrimaryWPs.Count + 1) & " of " & CStr(2))
                        If WP Is Nothing Then
                            Exit Do
                        End If
                        ' The first primary point must coincide, within oTolerance on X, Y and Z,
                        ' with a point the first copy was attached to. For example, with TargetWPs
                        ' P0, P1, P2 and a pick lying on P1, OriginPointIndex becomes 1. If
                        ' several points match, the last one wins.
                        If oPrimaryWPs.Count = 0 Then
                            Dim OriginPointFound As Boolean = False
                            Dim pointIndex As Integer = 0
                            For Each oTargetWP In TargetWPs
                                If Math.Abs(oTargetWP.Point.X - WP.Point.X) < oTolerance Then
                                    If Math.Abs(oTargetWP.Point.Y - WP.Point.Y) < oTolerance Then
                                        If Math.Abs(oTargetWP.Point.Z - WP.Point.Z) < oTolerance Then
                                            OriginPointFound = True
                                            OriginPoint = WP.Point
                                            OriginPointIndex = pointIndex
                                        End If
                                    End If
                                End If
                                pointIndex += 1
                            Next
                            If Not OriginPointFound Then
                                If MsgBox("You must pick one of the points that the iCopy template has been attached to as the origin!" & vbLf & vbLf & "Try again?", _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                    oPrimaryDirectionHelperForm.Close()
                                    oPrimaryDirectionHelperForm.Dispose()
                                    Return
                                Else
                                    GoTo End3rd
                                End If
                            End If
                        End If
                        ' Identity check as in the other pick loops. Yes jumps to End3rd without
                        ' adding the point.
                        For Each X As Inventor.WorkPoint In oPrimaryWPs
                            If WP Is X Then
                                If MsgBox("You've already picked that workpoint!" & vbLf & vbLf & "Try again?", _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                    oPrimaryDirectionHelperForm.Close()
                                    oPrimaryDirectionHelperForm.Dispose()
                                    Return
                                Else
                                    GoTo End3rd
                                End If
                            End If
                        Next

                        ' A point from another part is not added. Yes falls through to the end of
                        ' the loop with no jump, so the same point number is asked for again; No
                        ' leaves.
                        If WP.Parent.Document IsNot GridRefPartDoc Then
                            If MsgBox("The selected workpoint isn't contained in the same layout part file as the workpoint(s) you've already selected" & vbLf & vbLf & "Try again?", _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                oPrimaryDirectionHelperForm.Close()
                                oPrimaryDirectionHelperForm.Dispose()
                                Return
                            End If
                        Else
                            oPrimaryWPs.Add(WP)
                            PickCounter = PickCounter + 1
                            WP = Nothing
                        End If
End3rd:
                    Loop

                    ' With no points picked, Yes repeats the round. With one point, Yes keeps it
                    ' and asks only for the second. Two picks end the loop.
                    If oPrimaryWPs.Count = 0 Then
                        If MsgBox("No workpoints were selected - try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                            Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                            oPrimaryDirectionHelperForm.Close()
                            oPrimaryDirectionHelperForm.Dispose()
                            Exit Sub
                        End If
                    ElseIf oPrimaryWPs.Count < 2 Then
                        If MsgBox("You need to select 2 workpoints to define the direction and distance for the primary direction of the array - try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                            Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                            oPrimaryDirectionHelperForm.Close()
                            oPrimaryDirectionHelperForm.Dispose()
                            Exit Sub
                        Else
                            BadSelection = True
                        End If
                    Else
                        BadSelection = False
                    End If
                End While

                Dim linecounter2 As Integer = 0
                For Each WP In oPrimaryWPs
                    oPrimaryWPNames.Add(WP.Name)
                    linecounter2 += 1
                Next

                oPrimaryDirectionHelperForm.Close()
                oPrimaryDirectionHelperForm.Dispose()

                'SECONDARY Selection
                Dim secondary = True
                Dim oSecondaryDirectionHelperForm As New SecondaryDirectionHelperForm(ScreenLeft, ScreenTop, sendercommand, Title)
                oSecondaryDirectionHelperForm.Opacity = 0.05
                oSecondaryDirectionHelperForm.TopMost = True
                oSecondaryDirectionHelperForm.Show()
                oSecondaryDirectionHelperForm.Opacity = 0.7
                BadSelection = True

                PickCounter = 1
                While BadSelection
                    'Pick the workpoints for attachment
                    Do While oSecondaryWPs.Count < 2
                        WP = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPointFilter, "Secondary Direction Selection - Please select work point number " & CStr(oSecondaryWPs.Count + 1) & " of " & CStr(2) & " - or hit ESC")
                        If WP Is Nothing Then
                            Exit Do
                        End If
                        If oSecondaryWPs.Count = 0 Then
                            ' The secondary origin must be the very same WorkPoint object as the
                            ' primary origin; it is tested by identity, not by coordinates.
                            If WP IsNot oPrimaryWPs(0) Then
                                If MsgBox("The origin for the Primary and Secondary directions must be identical!" & vbLf & vbLf & "Try again?", _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                    oSecondaryDirectionHelperForm.Close()
                                    oSecondaryDirectionHelperForm.Dispose()
                                    Return
                                Else
                                    GoTo End6th
                                End If
                            End If
                        End If

                        For Each X As Inventor.WorkPoint In oSecondaryWPs
                            If WP Is X Then
                                If MsgBox("You've already picked that workpoint!" & vbLf & vbLf & "Try again?", _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                    Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                    oSecondaryDirectionHelperForm.Close()
                                    oSecondaryDirectionHelperForm.Dispose()
                                    Return
                                Else
                                    GoTo End6th
                                End If
                            End If
                        Next

                        If WP.Parent.Document IsNot GridRefPartDoc Then
                            If MsgBox("The selected workpoint isn't contained in the same layout part file as the workpoint(s) you've already selected" & vbLf & vbLf & "Try again?", _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                                Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                oSecondaryDirectionHelperForm.Close()
                                oSecondaryDirectionHelperForm.Dispose()
                                Return
                            End If
                        Else
                            oSecondaryWPs.Add(WP)
                            PickCounter = PickCounter + 1
                            WP = Nothing
                        End If
End6th:
                    Loop

                    ' Esc before the second pick is accepted. The secondary direction is turned
                    ' off and the grid becomes a single row along the primary direction.
                    If oSecondaryWPs.Count = 0 Then
                        secondary = False
                        BadSelection = False
                    ElseIf oSecondaryWPs.Count < 2 Then
                        secondary = False
                        BadSelection = False
                    Else
                        BadSelection = False
                    End If
                End While

                If secondary Then
                    linecounter2 = 0
                    For Each WP In oSecondaryWPs
                        oSecondaryWPNames.Add(WP.Name)
                        linecounter2 += 1
                    Next
                End If

                oSecondaryDirectionHelperForm.Close()
                oSecondaryDirectionHelperForm.Dispose()
                ' Starts a transaction that stays open through the grid search below.
                ' PerformanceFinish ends it before the preview.
                oTrans = PerformanceStart(GA)

                ' Passed as the CylinderPrecision argument to every FindUsingVector search below.
                Dim firstDistance As Double = 10
                Dim oPointPlaceList As New Dictionary(Of Inventor.Point, Inventor.WorkPoint)
                Dim oTempPointList As New List(Of Inventor.Point)
                Dim gridWPs = GridRefPartDoc.ComponentDefinition.WorkPoints
                Dim SelectionEnumArray() As Inventor.SelectionFilterEnum = {SelectionFilterEnum.kWorkPointFilter}
                ' Held as Object, so FindUsingVector is called late-bound in
                ' GetAllPointsAlongVector.
                Dim oGridDefObj As Object = GridRefPartDoc.ComponentDefinition
                Dim GridPartPath As String = GridRefPartDoc.FullFileName
                Dim IsOpen As Boolean = False
                ' Checks whether any open view shows the layout part. If none does, the part is
                ' opened visibly and GA is activated again, with screen updating off around the
                ' switch.
                For Each oView As Inventor.View In ThisApplication.Views
                    If oView.Document.FullFileName = GridPartPath Then
                        IsOpen = True
                    End If
                Next
                If Not IsOpen Then
                    ThisApplication.ScreenUpdating = False
                    ThisApplication.Documents.Open(GridPartPath, True)
                    GA.Activate()
                    ThisApplication.ScreenUpdating = True
                End If

                Dim CountList As New List(Of Integer)
                Dim TargetVector As Inventor.UnitVector = Nothing
                Dim TargetArrayVectors As New List(Of Inventor.UnitVector)
                Dim TargetArrayPoint As Inventor.Point = Nothing

                ' For each first-placement target point other than the origin, records the unit
                ' direction from the origin. Through SkipQTY it also records how many layout
                ' points lie strictly between the origin and that point. For example, an origin at
                ' distance 0, a target at 30 and grid points at 10 and 20 on that line give an
                ' entry of 2 in CountList. CountList and TargetArrayVectors stay in TargetWPs
                ' order, with the origin skipped.
                For Each WP In TargetWPs
                    TargetArrayPoint = WP.Point
                    If Not ((Math.Abs(OriginPoint.X - TargetArrayPoint.X) < oTolerance) _
                            AndAlso (Math.Abs(OriginPoint.Y - TargetArrayPoint.Y) < oTolerance) AndAlso (Math.Abs(OriginPoint.Z - TargetArrayPoint.Z) < oTolerance)) Then

                        TargetVector = oTG.CreateVector(TargetArrayPoint.X - OriginPoint.X, TargetArrayPoint.Y - OriginPoint.Y, TargetArrayPoint.Z - OriginPoint.Z).AsUnitVector()
                        TargetArrayVectors.Add(TargetVector)
                        Dim Index As Integer = 999
                        GetOriginPointsUsing2Points(OriginPoint, TargetArrayPoint, TargetVector, oTG, oGridDefObj, SelectionEnumArray, firstDistance, oTolerance, Index, True, True)
                        CountList.Add(Index)
                        Dim vectorX = TargetVector.X
                        Dim vectorY = TargetVector.Y
                        Dim vectorZ = TargetVector.Z
                    End If
                Next

                'get  vector
                Dim dirVector As New List(Of Inventor.UnitVector)
                ' dirVector(0) is the primary direction, from the first primary point to the
                ' second.
                dirVector.Add(GetVectorFromTwoWorkpoints(oPrimaryWPs(0), oPrimaryWPs(1), oTG))

                'get origin points
                If secondary = True Then
                    dirVector.Add(GetVectorFromTwoWorkpoints(oSecondaryWPs(0), oSecondaryWPs(1), oTG))
                End If

                'This creates the points along the Array's secondary direction
                Dim Index2 As Integer = 999
                Dim LastOriginPointIndex As Integer = 999
                Dim oOutputWPArrayFirst As New Dictionary(Of Integer, Inventor.WorkPoint)
                ' With a secondary direction, the row origins are the layout points along it,
                ' spaced like the two secondary picks. Without one, the primary origin is the only
                ' row, under key 1.
                If secondary = True Then
                    oOutputWPArrayFirst = (GetOriginPointsUsing2Points(oSecondaryWPs(0).Point, oSecondaryWPs(1).Point, dirVector(1), oTG,
                        oGridDefObj, SelectionEnumArray, firstDistance, oTolerance, Index2, True, True))
                Else
                    oOutputWPArrayFirst.Add(1, oPrimaryWPs(0))
                End If

                Dim ChosenSourceWP As Inventor.WorkPoint = Nothing
                Dim PointInputPoint As Inventor.Point = Nothing
                Dim oOutputWPArraySecond As New Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of String, Object)))
                ThisApplication.StatusBarText = "Collecting origin points..."
                ' Builds a row i, column j, cell-origin table. The first row measures the spacing
                ' from the two primary picks and stores its skip count in LastOriginPointIndex.
                ' Later rows reuse that count from their own origin, so every row has the same
                ' spacing. Keys are 1-based, to match the loops that follow.
                For i As Integer = 1 To oOutputWPArrayFirst.Count
                    Dim oOutputWPArrayDict As New Dictionary(Of Integer, Dictionary(Of String, Object))
                    Dim firstRow As Boolean = (i = 1)
                    WP = oOutputWPArrayFirst(i)
                    PointInputPoint = WP.Point
                    Dim oOutputWPArraySecondList As New Dictionary(Of Integer, Inventor.WorkPoint)
                    '***************************ROW ONE*****************************
                    'this is the first set of workpoints, so we just find the secondary direction for each one
                    If firstRow Then
                        'Now have to call another method passing in each source array point (or each new point coming out above)
                        'and direction vector for second direction from before and pass this into GetOriginPoints function again to return workpoints
                        'for the second level origins
                        oOutputWPArraySecondList = GetOriginPointsUsing2Points(PointInputPoint, oPrimaryWPs(1).Point, dirVector(0), oTG,
                            oGridDefObj, SelectionEnumArray, firstDistance, oTolerance, LastOriginPointIndex, True, True)
                    Else
                        'Ok so we are no longer at origins - these are second level points in array going left-right (second secondary direction)
                        '*************************ROWS APART FROM ONE*********************************************
                        'so now for each grid point location in an array we now have to create a workpoint "origin" so we can place rows of assemblies
                        'instead of just going left-right or up-down
                        oOutputWPArraySecondList = GetOriginPointsUsingPointAndVector(PointInputPoint, dirVector(0), oTG,
                            oGridDefObj, SelectionEnumArray, firstDistance, oTolerance, LastOriginPointIndex, True)
                    End If
                    ' Each cell starts as a dictionary holding only 'Origin'. 'Points' is added
                    ' below when attachment points are found.
                    For Each kvp As KeyValuePair(Of Integer, Inventor.WorkPoint) In oOutputWPArraySecondList
                        Dim sList As New Dictionary(Of String, Object) From {{"Origin", kvp.Value}}
                        oOutputWPArrayDict.Add(kvp.Key, sList)
                    Next
                    oOutputWPArraySecond.Add(i, oOutputWPArrayDict)
                Next

                ThisApplication.StatusBarText = "Collecting attachment points..."
                Dim earlyExit As Boolean = False
                ' For each cell and each target vector, lists the layout points beyond the cell
                ' origin in distance order. It takes the point at position CountList(k), so the
                ' copy keeps the first placement's shape; for example, a count of 2 with points at
                ' 10, 20 and 30 picks 30. When a direction has too few points, the cell is left
                ' short and the rest of that row is skipped.
                For counter1 = 1 To oOutputWPArraySecond.Count
                    For counter2 = 1 To oOutputWPArraySecond(counter1).Count
                        earlyExit = False

                        Dim sourceOrigin As Inventor.WorkPoint = oOutputWPArraySecond(counter1)(counter2)("Origin")

                        Dim placedCounter As Integer = 0
                        Dim targetIndex As Integer = 0

                        For Each TargetArrayVector In TargetArrayVectors
                            Dim oTargetWPCollection As SortedDictionary(Of Double, Inventor.WorkPoint) = GetAllPointsAlongVector(TargetArrayVector, oGridDefObj, SelectionEnumArray,
                                                                                                                             firstDistance, sourceOrigin.Point, oTG, False)
                            Dim OriginCount As Integer = CountList.Item(targetIndex)
                            'dictionary of point objects sorted by distance... now get them one by one till we reach nth point with n being the count of 1st array point along secondary direction
                            If oTargetWPCollection.Count > OriginCount Then
                                Dim counter8 = 0
                                For Each kvp In oTargetWPCollection
                                    If counter8 = OriginCount Then
                                        ChosenSourceWP = kvp.Value
                                        Exit For
                                    End If
                                    counter8 += 1
                                Next
                                'assign it to another WPArray Dictionary class
                                If Not oOutputWPArraySecond(counter1)(counter2).ContainsKey("Points") Then
                                    Dim oTargetWPList As New List(Of Inventor.WorkPoint)
                                    oTargetWPList.Add(ChosenSourceWP)
                                    oOutputWPArraySecond(counter1)(counter2).Add("Points", oTargetWPList)
                                    placedCounter = placedCounter + 1
                                Else
                                    oOutputWPArraySecond(counter1)(counter2)("Points").Add(ChosenSourceWP)
                                    placedCounter = placedCounter + 1
                                End If
                            Else
                                'make it EXIT and move on
                                earlyExit = True
                                Exit For
                            End If
                            targetIndex = targetIndex + 1
                        Next

                        If earlyExit Then
                            Exit For
                        End If

                    Next
                Next

                ' Ends the transaction opened for the search, before the preview prompt.
                PerformanceFinish(oTrans, False)

                '*********************************** PREVIEW WHAT IS ABOUT TO BE PLACED***************************
                ThisApplication.StatusBarText = "Generating preview..."
                ' The whole-number part of the distance between the first two target points,
                ' divided by 6. For example, a distance of 30.7 gives a radius of 5.
                Dim BRepSphereRadius As Double = (CInt(Int(TargetWPs(0).Point.DistanceTo(TargetWPs(1).Point))) / 6)
                Dim BrepSpheresBaseBody As Inventor.SurfaceBody = Nothing
                Dim BrepSphereBody As Inventor.SurfaceBody = Nothing
                Dim BrepCounter As Integer = 0

                'delete any outstanding shapes
                For i = 1 To GADef.ClientGraphicsCollection.Count
                    GADef.ClientGraphicsCollection.Item(i).Delete()
                Next
                ' A new client graphics set named Title holds one node for the preview. It is
                ' deleted again whichever answer the user gives.
                Dim oClientGraphics = GADef.ClientGraphicsCollection.Add(Title)
                Dim oNode As Inventor.GraphicsNode = oClientGraphics.AddNode(1)

                'Create Base Brep bodies and Booleanise them
                For i = 1 To oOutputWPArraySecond.Count
                    For j = 1 To oOutputWPArraySecond(i).Count
                        If i > 1 OrElse j > 1 Then
                            If oOutputWPArraySecond(i)(j).ContainsKey("Points") Then
                                If oOutputWPArraySecond(i)(j)("Points").Count = SourceWPS.Count - 1 Then
                                    BrepSphereBody = oTB.CreateSolidSphere(oOutputWPArraySecond(i)(j)("Origin").Point, BRepSphereRadius)
                                    If BrepCounter > 0 Then
                                        oTB.DoBoolean(BrepSpheresBaseBody, BrepSphereBody, BooleanTypeEnum.kBooleanTypeUnion)
                                    Else
                                        BrepSpheresBaseBody = BrepSphereBody
                                    End If
                                    BrepCounter += 1
                                End If
                            End If
                        End If
                    Next
                Next
                ' The origin gets its own sphere, drawn separately from the cell spheres.
                Dim bodyBase As Inventor.SurfaceBody = oTB.CreateSolidSphere(OriginPoint, BRepSphereRadius)
                oNode.OverrideOpacity = 0.4

                ' When no cell is complete, the union body is Nothing. Only the message shows, and
                ' the placement loop below finds nothing to place.
                If BrepSpheresBaseBody IsNot Nothing AndAlso bodyBase IsNot Nothing Then
                    Dim surfaceGraphics1 As SurfaceGraphics = oNode.AddSurfaceGraphics(BrepSpheresBaseBody)
                    surfaceGraphics1.BurnThrough = True
                    Dim oColor1 As Inventor.Color = ThisApplication.TransientObjects.CreateColor(60, 0, 0, 1)
                    surfaceGraphics1.Color = oColor1
                    Dim surfaceGraphicsBase As SurfaceGraphics = oNode.AddSurfaceGraphics(bodyBase)
                    surfaceGraphicsBase.BurnThrough = True
                    Dim oColorBase As Inventor.Color = ThisApplication.TransientObjects.CreateColor(150, 50, 50, 1)
                    surfaceGraphicsBase.Color = oColorBase

                    ThisApplication.ActiveView.Update()

                    ' The user's view transition time is restored right after the fit.
                    Dim oldSetting As Double = ThisApplication.DisplayOptions.ViewTransitionTime
                    ThisApplication.DisplayOptions.ViewTransitionTime = 0.5
                    ThisApplication.ActiveView.Fit(True)
                    ThisApplication.DisplayOptions.ViewTransitionTime = oldSetting
                    ' No clears the grid and calls this method again to re-pick the directions.
                    ' Because the dictionary is cleared first, the loop below has no cells once
                    ' the recursion returns, so only the inner call places copies.
                    If MsgBox(BrepCounter & " assemblies will be placed (" & BrepCounter + 1 & _
                              " including the first assembly already placed)." & vbLf & vbLf & _
                              "Hit yes to continue, or no to redefine the columns / rows...", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title) = MsgBoxResult.No Then
                        surfaceGraphics1.Delete()
                        surfaceGraphicsBase.Delete()
                        oClientGraphics.Item(1).Delete()
                        oClientGraphics = Nothing
                        ThisApplication.ActiveView.Update()

                        oOutputWPArraySecond.Clear()
                        RepeatableOperations(GA, ScreenLeft, ScreenTop, _
                              SourceWPS, sourceWPSNames, oTG, SourceAsmDoc, oTrans, TargetFolder, FolderBaseName, FileSuffix, _
                              TargetDirectory, OperationCounter, FilenameCounter, ProjectNo, DictCopiedFilenames, OrigLayoutPartFile, _
                              CopiedLayoutDocumentDescriptor, DictCopyReuse, SourceAsmName, TargetAsmFilename, SourceAsmFileName, _
                              AdaptivityInitiallyOff, SingOrMult, BadSelection, WP, oTB, SkipRebuildUntilFinished, TargetWPs, GridRefPartDoc, GADef, _
                              TargetWPNames, TargetiCopyAsmDoc, GAOccs, GridOcc, GridWorkPoints, PlacementLOD, PlacementViewRep)
                    Else
                        surfaceGraphics1.Delete()
                        surfaceGraphicsBase.Delete()
                        oClientGraphics.Item(1).Delete()
                        oClientGraphics = Nothing
                    End If
                Else
                    MsgBox("No attachment points could be found with those inputs - please check and try again.", MsgBoxStyle.OkOnly, Title)
                End If

                ' Counter5 counts attempted placements for the status bar and the final report. It
                ' uses the same completeness test as the preview.
                Dim Counter5 As Integer = 1
                Dim FailedCount As Integer = 0
                For Counter1 As Integer = 1 To oOutputWPArraySecond.Count
                    For Counter2 As Integer = 1 To oOutputWPArraySecond(Counter1).Count
                        If Counter1 > 1 OrElse Counter2 > 1 Then
                            If oOutputWPArraySecond(Counter1)(Counter2).ContainsKey("Points") Then
                                If oOutputWPArraySecond(Counter1)(Counter2)("Points").Count = SourceWPS.Count - 1 Then

                                    ThisApplication.StatusBarText = "Placing component " & Counter5 & " of " & BrepCounter & "."

                                    oTrans = PerformanceStart(GA)

                                    TargetiCopyAsmDoc = CopyDesign(TargetFolder, FolderBaseName, TargetDirectory, FileSuffix, _
                                                                   FilenameCounter, ProjectNo, DictCopiedFilenames, _
                                                                   OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, _
                                                                   DictCopyReuse, SourceAsmName, TargetAsmFilename, _
                                                                   SourceAsmFileName, PlacementLOD, PlacementViewRep)
                                    If TargetiCopyAsmDoc Is Nothing Then
                                        Cleanup(SourceAsmDoc, GA, GridRefPartDoc)
                                        Exit Sub
                                    End If

                                    Dim TargetWPNamesList As New List(Of String)
                                    ' Rebuilds the target names in source order: the cell origin
                                    ' goes in at OriginPointIndex, and the found points fill the
                                    ' other slots in order. For example, three source points with
                                    ' OriginPointIndex 1 and Points [A, B] give [A, Origin, B].
                                    ' With OriginPointIndex 2, the loop yields [A, B] and the
                                    ' origin is appended after it.
                                    For pointIndex As Integer = 0 To SourceWPS.Count - 2
                                        If pointIndex = OriginPointIndex Then
                                            WP = oOutputWPArraySecond(Counter1)(Counter2)("Origin")
                                            TargetWPNamesList.Add(WP.Name)
                                        End If
                                        WP = oOutputWPArraySecond(Counter1)(Counter2)("Points").Item(pointIndex)
                                        TargetWPNamesList.Add(WP.Name)
                                    Next
                                    If TargetWPNamesList.Count < SourceWPS.Count Then
                                        WP = oOutputWPArraySecond(Counter1)(Counter2)("Origin")
                                        TargetWPNamesList.Add(WP.Name)
                                    End If

                                    Dim OccCountBefore As Integer = GAOccs.Count
                                    ' A copy that can't be constrained is removed, its document
                                    ' closed, and the count reported after the grid.
                                    If PlaceAndConstrain(TargetiCopyAsmDoc, GAOccs, TargetAsmFilename, oTG, _
                                                        CopiedLayoutDocumentDescriptor, sourceWPSNames, GridWorkPoints, TargetWPNamesList, GridOcc, GADef, _
                                                        FilenameCounter, GA, AdaptivityInitiallyOff, PlacementLOD, PlacementViewRep) = "Failed" Then
                                        If GAOccs.Count > OccCountBefore Then GAOccs.Item(GAOccs.Count).Delete()
                                        TargetiCopyAsmDoc.Close(True)
                                        FailedCount += 1
                                    End If
                                    ' Each grid copy is its own transaction and undo step.
                                    PerformanceFinish(oTrans, False)

                                    Counter5 += 1
                                End If
                            End If
                        End If
                    Next
                Next
                If FailedCount > 0 Then
                    ' Counter5 - 1 is the number of copies attempted, since Counter5 started at 1.
                    MsgBox(FailedCount & " of the " & (Counter5 - 1) & " assemblies could not be constrained to their grid points and were removed.", MsgBoxStyle.Exclamation, Title)
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Unit vector pointing from WP1 to WP2, built from their model-space coordinates.
    ''' </summary>
    Public Shared Function GetVectorFromTwoWorkpoints(WP1 As Inventor.WorkPoint, WP2 As Inventor.WorkPoint, ByRef oTG As Inventor.TransientGeometry) As Inventor.UnitVector
        Dim p1 As Inventor.Point = WP1.Point
        Dim p2 As Inventor.Point = WP2.Point
        Return oTG.CreateVector(p2.X - p1.X, p2.Y - p1.Y, p2.Z - p1.Z).AsUnitVector()
    End Function

    ''' <summary>
    ''' Walks the layout points along DirVector from GAPoint1 in distance order, keeping the first
    ''' point and then every (SkipQTY + 1)th point. For example, with SkipQTY 2 and points at 0, 10,
    ''' 20, 30, 40, 50 and 60, it keeps 0, 30 and 60 under keys 1, 2 and 3. With SkipQTY 0 or less,
    ''' it keeps every point. The result is a Dictionary returned as Object, so callers use it
    ''' late-bound.
    ''' </summary>
    Public Shared Function GetOriginPointsUsingPointAndVector(ByVal GAPoint1 As Inventor.Point, _
                                    ByVal DirVector As Inventor.UnitVector, _
                                    ByRef oTG As Inventor.TransientGeometry, _
                                    ByVal oGridDefObj As Object, ByVal SelectionEnumArray() As SelectionFilterEnum, _
                                    ByVal CylinderPrecision As Double, ByVal Precision As Double, _
                                    ByRef SkipQTY As Integer, ByVal IncludeOrigin As Boolean) As Object
        Dim oToCheck As SortedDictionary(Of Double, Inventor.WorkPoint) = GetAllPointsAlongVector(DirVector, oGridDefObj,
                                                                        SelectionEnumArray, CylinderPrecision, GAPoint1, oTG, IncludeOrigin)

        'ok so now all thqe workpoints along the secondary direction have been found, create a dictionary of indexValue - workpoint value pairs
        'that will allow us to extract each point in order along that array direction
        Dim oIndexQTY_WorkPointQTY As New Dictionary(Of Integer, Inventor.WorkPoint)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim m As Integer = 0

        'Check to see if there are any global workpoints that match a point that is along the secondary direction
        For Each kvp As KeyValuePair(Of Double, Inventor.WorkPoint) In oToCheck
            i = i + 1
            If SkipQTY > 0 Then
                If j = 0 Then
                    j = j + 1
                    oIndexQTY_WorkPointQTY.Add(j, kvp.Value)
                    m = 0
                Else
                    If m = SkipQTY Then
                        j = j + 1
                        oIndexQTY_WorkPointQTY.Add(j, kvp.Value)
                        m = 0
                    Else
                        m = m + 1
                    End If
                End If
            Else
                j = j + 1
                oIndexQTY_WorkPointQTY.Add(j, kvp.Value)
            End If
        Next
        Return oIndexQTY_WorkPointQTY
    End Function

    ''' <summary>
    ''' Keeps the first point found along DirVector under key 1. It counts the points lying closer
    ''' than the GAPoint1-to-GAPoint2 distance as the skip count, keeps the point at exactly that
    ''' distance under key 2, then keeps every (skip + 1)th point further out. For example, spacing
    ''' 30 with points at 0, 10, 20, 30, 40, 50 and 60 gives key 1 = 0, key 2 = 30, key 3 = 60 and a
    ''' SkipQTY of 2. SkipQTY is written back only when RequireSkipQTY is True.
    ''' </summary>
    Public Shared Function GetOriginPointsUsing2Points(ByVal GAPoint1 As Inventor.Point, ByVal GAPoint2 As Inventor.Point, _
                                   ByVal DirVector As Inventor.UnitVector, _
                                   ByRef oTG As Inventor.TransientGeometry, _
                                   ByVal oGridDefObj As Object, _
                                   ByVal SelectionEnumArray() As SelectionFilterEnum, _
                                   ByVal CylinderPrecision As Double, ByVal Precision As Double, _
                                   ByRef SkipQTY As Integer, ByVal RequireSkipQTY As Boolean, ByVal IncludeOrigin As Boolean) As Dictionary(Of Integer, Inventor.WorkPoint)
        'This finds ALL workpoints along the chosen direction (secondary naming used rather than primary)
        Dim oToCheck As SortedDictionary(Of Double, Inventor.WorkPoint) = GetAllPointsAlongVector(DirVector, oGridDefObj,
                                                                                                       SelectionEnumArray, CylinderPrecision, GAPoint1, oTG, IncludeOrigin)

        'ok so now all thqe workpoints along the secondary direction have been found, create a dictionary of indexValue - workpoint value pairs
        'that will allow us to extract each point in order along that array direction
        Dim oIndexQTY_WorkPointQTY As New Dictionary(Of Integer, Inventor.WorkPoint)
        Dim index As Integer = 1
        Dim WPCounter As Integer = 0
        Dim Counter As Integer = 0
        Dim SkipCounter As Integer = 0
        ' Truncated to a whole number, like the distance keys from GetAllPointsAlongVector, so the
        ' Precision test below matches equal whole numbers; for example, 29.9 becomes 29.
        Dim oDistanceBetweenTwoPoints As Double = CInt(Int(GAPoint2.DistanceTo(GAPoint1)))

        'Check to see if there are any global workpoints that match a point that is along the secondary direction
        For Each kvp As KeyValuePair(Of Double, Inventor.WorkPoint) In oToCheck
            If index = 1 Then
                oIndexQTY_WorkPointQTY.Add(1, kvp.Value)
                WPCounter = WPCounter + 1
            ElseIf index > 1 Then
                ' Points short of the spacing are counted, not kept.
                If kvp.Key - oDistanceBetweenTwoPoints < 0 Then
                    SkipCounter = SkipCounter + 1
                Else
                    If Math.Abs(kvp.Key - oDistanceBetweenTwoPoints) < Precision Then
                        oIndexQTY_WorkPointQTY.Add(2, kvp.Value)
                        WPCounter = WPCounter + 1
                    Else
                        ' Beyond key 2 the counter cycles: a point is kept each time Counter has
                        ' reached SkipCounter, and Counter then resets.
                        If SkipCounter > 0 Then
                            If Counter = SkipCounter Then
                                WPCounter = WPCounter + 1
                                oIndexQTY_WorkPointQTY.Add(WPCounter, kvp.Value)
                                Counter = 0
                            Else
                                Counter = Counter + 1
                            End If
                        Else
                            WPCounter = WPCounter + 1
                            oIndexQTY_WorkPointQTY.Add(WPCounter, kvp.Value)
                        End If
                    End If
                End If
            End If
            index = index + 1
        Next
        If RequireSkipQTY Then
            SkipQTY = SkipCounter
        End If
        Return oIndexQTY_WorkPointQTY
    End Function

    ''' <summary>
    ''' Returns the definition's workpoints that lie along the line through P in direction V. Each
    ''' is keyed by its distance from the plane through P normal to V, truncated to a whole number,
    ''' so the keys run in ascending order. Negative distances are dropped, and zero is kept only
    ''' when IncludeOrigin is True. When two points truncate to the same key, such as 9.2 and 9.8,
    ''' the first one returned wins.
    ''' </summary>
    Public Shared Function GetAllPointsAlongVector(ByVal V As Inventor.UnitVector, _
                                  ByVal oGridDefObj As Object, _
                                  ByVal SelectionEnumArray() As SelectionFilterEnum, _
                                  ByVal CylinderPrecision As Double, ByVal P As Inventor.Point, _
                                  ByRef oTG As Inventor.TransientGeometry, ByVal IncludeOrigin As Boolean) As SortedDictionary(Of Double, Inventor.WorkPoint)
        '******************** GET ALL WORKPOINTS IN A GRID IN THE DIRECTION OF A VECTOR************************************************* 
        Dim oAllWPs As ObjectsEnumerator
        'Get point in the direction required (between points 1 and two)
        Dim oPoint As Inventor.WorkPoint = Nothing
        Dim Distance As Double = 0.0
        ' Late-bound call on the component definition, searching for the filter types with
        ' CylinderPrecision among its arguments.
        oAllWPs = oGridDefObj.FindUsingVector(P, V, SelectionEnumArray, True, CylinderPrecision, True)

        'A test plane
        Dim oTestPlane As Inventor.Plane = Nothing
        oTestPlane = oTG.CreatePlane(P, V.AsVector())

        'Output storage
        Dim oOutputWPList As New SortedDictionary(Of Double, Inventor.WorkPoint)
        For Each inObj In oAllWPs
            Try
                ' TryCast yields Nothing for other object types. Reading Point from Nothing then
                ' throws into the empty Catch, which skips that object.
                oPoint = TryCast(inObj, Inventor.WorkPoint)

                'distance of working point from the input workpoint along the vector direction
                Distance = CInt(Int(oTestPlane.DistanceTo(oPoint.Point)))
                If Distance >= 0 Then
                    If Distance > 0 Then
                        If Not (oOutputWPList.ContainsKey(Distance)) Then
                            oOutputWPList.Add(Distance, oPoint)
                        Else
                            'not unique point so skip
                        End If
                    Else
                        If IncludeOrigin Then
                            If Not (oOutputWPList.ContainsKey(Distance)) Then
                                oOutputWPList.Add(Distance, oPoint)
                            Else
                                'not unique point so skip
                            End If
                        End If
                    End If
                End If
            Catch
                'must be an object other than a workpoint that was returned - skip to next one
            End Try
        Next
        Return oOutputWPList
    End Function

    ''' <summary>
    ''' Adds the opened copy to GA at the identity matrix. It then mates each template workpoint,
    ''' found by name in the copy's layout part, to the layout workpoint named in the same list
    ''' position, with zero offset. It returns 'Failed' if the occurrence cannot be added or if any
    ''' mate is not up to date after the update. On 'Success', it hides the layout part's
    ''' workpoints, closes the copy document and advances FileNameCounter.
    ''' </summary>
    Private Function PlaceAndConstrain(ByRef TargetiCopyAsmDoc As AssemblyDocument, ByRef GAOccs As ComponentOccurrences, TargetAsmFileName As String, ByRef oTG As Inventor.TransientGeometry, _
                                       ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, SourceWPNames As List(Of String), _
                                       GridWorkPoints As WorkPoints, TargetWPNames As List(Of String), _
                                       GridOcc As ComponentOccurrence, ByRef GADef As AssemblyComponentDefinition, _
                                       ByRef FileNameCounter As Integer, ByRef GA As AssemblyDocument, _
                                       AdaptivityInitiallyOff As Boolean, PlacementLOD As String, PlacementViewRep As String) As String

        ' Adaptivity is switched off in the copy's own modeling settings before the copy is
        ' placed.
        TargetiCopyAsmDoc.ModelingSettings.AdaptivelyUsedInAssembly = False
        GA.Activate()

        'Place the new assembly via the Placement Workbench
        Dim oNVM As NameValueMap = ThisApplication.TransientObjects.CreateNameValueMap()
        oNVM.Add("DesignViewRepresentation", PlacementViewRep)
        oNVM.Add("LevelOfDetailRepresentation", PlacementLOD)
        ' The associative flag is added only for a view representation other than Master.
        If PlacementViewRep <> "Master" Then
            oNVM.Add("DesignViewAssociative", True)
        End If

        Dim NewlyPlacedIcopyInstanceRef As ComponentOccurrence = Nothing
        Try
            ' Three attempts, each with fewer options: full options, then without the associative
            ' flag, then an empty map. If all three fail, a message is shown and 'Failed' is
            ' returned before anything is added.
            NewlyPlacedIcopyInstanceRef = GAOccs.AddWithOptions(TargetAsmFileName, oTG.CreateMatrix(), oNVM)
        Catch
            Try
                oNVM = ThisApplication.TransientObjects.CreateNameValueMap()
                oNVM.Add("DesignViewRepresentation", PlacementViewRep)
                oNVM.Add("LevelOfDetailRepresentation", PlacementLOD)
                NewlyPlacedIcopyInstanceRef = GAOccs.AddWithOptions(TargetAsmFileName, oTG.CreateMatrix(), oNVM)
            Catch
                Try
                    oNVM = ThisApplication.TransientObjects.CreateNameValueMap()
                    NewlyPlacedIcopyInstanceRef = GAOccs.AddWithOptions(TargetAsmFileName, oTG.CreateMatrix(), oNVM)
                Catch
                    MsgBox("Unable to place the assembly - reason unknown - please ensure the assembly contains no errors and try again.", _
                           MsgBoxStyle.OkOnly, Title)
                    Return "Failed"
                End Try
            End Try
        End Try

        ' The copied layout part occurrence nested inside the new copy, found through the
        ' descriptor that ReplaceRef stored during copying. The first occurrence found is used.
        Dim LayoutOcc As ComponentOccurrence = GAOccs.AllReferencedOccurrences(CopiedLayoutDocumentDescriptor).Item(1)

        ' The new occurrence is made adaptive before the mates are added. When
        ' AdaptivityInitiallyOff is set, it is switched back off after GA updates.
        NewlyPlacedIcopyInstanceRef.Adaptive = True

        Dim WP1 As Inventor.WorkPoint = Nothing
        Dim WP2 As Inventor.WorkPoint = Nothing
        Dim LoopCounter As Integer = 0
        Dim Constraints As New List(Of Inventor.MateConstraint)

        ' Updates are deferred while the mates are added and restored afterwards, so GA.Update
        ' solves the mates together.
        ThisApplication.AssemblyOptions.DeferUpdate = True

        ' Pairing is by position: the k-th template name mates to the k-th target name.
        ' TargetWPNames must therefore hold at least as many names as SourceWPNames, in matching
        ' order.
        For Each WPName As String In SourceWPNames
            WP1 = LayoutOcc.Definition.WorkPoints.Item(WPName)
            WP2 = GridWorkPoints.Item(TargetWPNames.Item(LoopCounter))

            Dim WPProx1 As WorkPointProxy = Nothing
            ' Proxies put each workpoint into GA's context, one through the nested layout
            ' occurrence and the other through the grid occurrence, as the assembly-level mate
            ' requires.
            LayoutOcc.CreateGeometryProxy(WP1, WPProx1)

            Dim WPProx2 As WorkPointProxy = Nothing
            GridOcc.CreateGeometryProxy(WP2, WPProx2)

            Dim MateConstraint1 As MateConstraint = GADef.Constraints.AddMateConstraint(WPProx1, WPProx2, 0)
            Constraints.Add(MateConstraint1)

            LoopCounter = LoopCounter + 1
        Next

        ThisApplication.AssemblyOptions.DeferUpdate = False

        GA.Update()

        If AdaptivityInitiallyOff Then
            NewlyPlacedIcopyInstanceRef.Adaptive = False
        End If


        For Each Constraint As MateConstraint In Constraints
            ' Any constraint not up to date counts as a failed placement. The picking callers
            ' then offer to delete the last occurrence in GA and retry; the grid removes it.
            If Not Constraint.HealthStatus = HealthStatusEnum.kUpToDateHealth Then
                Return "Failed"
            End If
        Next

        Dim WPList As WorkPoints = LayoutOcc.Definition.WorkPoints

        ' Hides every workpoint of the copied layout part's definition once the placement is
        ' accepted.
        For Each WP As Inventor.WorkPoint In WPList
            WP.Visible = False
        Next

        ' Closes, without saving, the document that the private CopyDesign opened. The placed
        ' occurrence remains in GA.
        TargetiCopyAsmDoc.Close(True)

        ' Advanced only on success. The next copy still avoids used folders, because the private
        ' CopyDesign skips any folder that already exists.
        FileNameCounter = FileNameCounter + 1
        Return "Success"
    End Function

    ''' <summary>
    ''' Collects exactly SourceWPs.Count target workpoints from one layout part and returns True, or
    ''' returns False when the user cancels. When GridRefPartDoc is Nothing, the first pick sets it,
    ''' and that part's first occurrence in GA must be grounded at the origin. Otherwise, all picks
    ''' must come from that part. TargetWPs and GridRefPartDoc are ByRef, so the caller keeps both.
    ''' </summary>
    Private Function SelectGridPoints(ByRef TargetWPs As List(Of Inventor.WorkPoint), SourceWPs As List(Of Inventor.WorkPoint), ByRef GridRefPartDoc As PartDocument, _
                                      OperationText As String, GADef As AssemblyComponentDefinition, ByRef oTG As Inventor.TransientGeometry) As Boolean
        Dim CheckConstraints As Boolean = True
        Dim WP As Inventor.WorkPoint = Nothing
        Dim PickCounter As Integer = 1
        ' Counts Esc presses over the whole call. With nothing picked, the first Esc just restarts
        ' picking; from the second Esc on, the user is asked whether to stop.
        Dim EscPressed As Integer = 0

        While CheckConstraints
            'Pick the workpoints for attachment
            Do While TargetWPs.Count < SourceWPs.Count
                WP = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPointFilter, "Picking target work points for the " & _
                                                         OperationText & " template - Please select work point number " & CStr(TargetWPs.Count + 1) & " of " & CStr(SourceWPs.Count) & " or hit ESC to cancel")
                If WP Is Nothing Then
                    EscPressed += 1
                    Exit Do
                End If
                For Each X As Inventor.WorkPoint In TargetWPs
                    If WP Is X Then
                        If MsgBox("You've already picked that workpoint!" & vbLf & vbLf & "Try again?", _
                                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                            Return False
                        Else
                            GoTo End5th
                        End If
                    End If
                Next
                'check all workpoints are in the same part file, and not an assembly file
                If GridRefPartDoc Is Nothing Then
                    ' Set before the grounding check. If the check fails, Yes resets it to Nothing
                    ' so another part can be tried, while No returns False with it still set.
                    GridRefPartDoc = WP.Parent.Document


                    'Check if this component is grounded and rooted or cancel choice and exit.
                    If CheckIfComponentIsGroundAndRooted(GADef.Occurrences.AllReferencedOccurrences(GridRefPartDoc).Item(1), oTG) Then
                        GoTo End0th
                    Else
                        If MsgBox("The layout part you are selecting points from is not 'grounded' and 'rooted' in the assembly." & vbLf &
                                  "That means its origin is not placed on the assembly origin (0,0,0)." & vbLf & vbLf &
                                  "Would you like to try selecting points from another layout part?" & vbLf & vbLf &
                                  "(Hit 'No' to exit so you can correctly ground and root the layout part)", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                            Return False
                        Else
                            GridRefPartDoc = Nothing
                            GoTo End5th
                        End If
                    End If

                Else
                    If WP.Parent.Document IsNot GridRefPartDoc Then
                        If MsgBox("The selected workpoint isn't contained in the same layout part file as the workpoint(s) you've already selected" & vbLf & vbLf & _
                                  "Try again?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.No Then
                            Return False
                        Else
                            GoTo End5th
                        End If
                    End If
                End If

' End0th is reached either by the grounding jump or by falling through the same-part check; both
' paths add the point.
End0th:             TargetWPs.Add(WP)
                PickCounter = PickCounter + 1
                WP = Nothing
End5th:
            Loop
            Dim Message As String = ""
            If TargetWPs.Count = 0 Then
                If EscPressed >= 2 Then
                    If OperationText = "FIRST" Then
                        Message = "No workpoints were selected - do you want to cancel?"
                    ElseIf OperationText = "next" Then
                        Message = "Finish placing components?"
                    End If
                    If MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.Yes Then
                        Return False
                    Else
                        Continue While
                    End If
                End If

            ElseIf TargetWPs.Count < SourceWPs.Count Then
                ' Partial sets keep their picks. No at this prompt loops back and asks only for
                ' the remaining points; for example, after two of three picks it asks for the
                ' third of three.
                If OperationText = "FIRST" Then
                    Message = "You selected " & CStr(SourceWPs.Count) & " workpoints in the iCopy assembly, but only " & CStr(TargetWPs.Count) & " target workpoints - do you want to cancel?"
                ElseIf OperationText = "next" Then
                    Message = "Finish placing components?"
                End If
                If MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " ")) = MsgBoxResult.Yes Then
                    Return False
                Else
                    CheckConstraints = True
                    Continue While
                End If
            Else
                ' Only a full set ends the loop and returns True.
                CheckConstraints = False
            End If
        End While
        Return True
    End Function

    ''' <summary>
    ''' True only when the occurrence's transformation equals the identity matrix with zero
    ''' tolerance and the occurrence is grounded; neither condition alone is enough.
    ''' </summary>
    Public Shared Function CheckIfComponentIsGroundAndRooted(Occ As ComponentOccurrence, ByRef oTG As Inventor.TransientGeometry) As Boolean
        If Occ.Transformation.IsEqualTo(oTG.CreateMatrix(), 0) = True Then
            If Occ.Grounded = True Then
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Asks for an output folder, starting in the active document's directory, and insists that it
    ''' lies within the active project's workspace. It asks again by recursion until it gets such a
    ''' folder, or returns an empty string when the user cancels.
    ''' </summary>
    Private Function GetTargetFolderfromUser(FolderBaseName As String, Counter As Integer) As String
        Dim TargetFolder As String = ""
        Dim oFolderBrowserDialog As New FolderBrowserDialog()
        oFolderBrowserDialog.SelectedPath = System.IO.Path.GetDirectoryName(ThisApplication.ActiveEditDocument.FullFileName)
        oFolderBrowserDialog.Description = "Please select desired output folder for the placed iCopy files..."
        If System.Windows.Forms.DialogResult.OK = oFolderBrowserDialog.ShowDialog() Then
            TargetFolder = oFolderBrowserDialog.SelectedPath
        Else
            Return ""
        End If
        Dim projworkspace As String = ThisApplication.DesignProjectManager.ActiveDesignProject.WorkspacePath
        ' A plain, case-sensitive substring test against the workspace path.
        If Not TargetFolder.Contains(projworkspace) Then
            MsgBox("This folder is not within your project file workspace - please select another folder...", MsgBoxStyle.Information, Title.Replace("_", " "))
            TargetFolder = GetTargetFolderfromUser(FolderBaseName, Counter)
            If TargetFolder = "" Then
                Return ""
            End If
        End If
        Return TargetFolder

    End Function

    ''' <summary>
    ''' Makes one copy of the template. It clears the copied-name set, finds the first free numbered
    ''' folder, copies the top assembly into it under a numbered name, opens it without a window,
    ''' and repoints every reference through HandleDocumentDescriptor. FilenameCounter is a ByVal
    ''' String here, so its increments stay local. For example, counter 1 with TargetFolder\iCOPY-1\
    ''' present gives TargetFolder\iCOPY-2\ and 'Frame--001-2.iam' for template 'Frame', an empty
    ''' suffix and project '001'.
    ''' </summary>
    Private Function CopyDesign(TargetFolder As String, ByRef FolderBaseName As String, TargetDirectory As String, FileSuffix As String, _
                                FilenameCounter As String, ProjectNo As String, ByRef DictCopiedFileNames As Dictionary(Of String, Byte), ByVal OrigLayoutPartFile As PartDocument, _
                                ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, DictCopyReuse As Dictionary(Of String, String), _
                                SourceAsmName As String, ByRef TargetAsmFilename As String, SourceAsmFilename As String, PlacementLOD As String, _
                                PlacementViewRep As String) As AssemblyDocument
        'Set up final folder for iCopy
        DictCopiedFileNames.Clear()

        Dim FolderExist As Boolean = True
        ' Each existing folder raises the number, so a rerun into the same target folder writes
        ' into a new folder rather than an earlier copy's.
        While FolderExist
            TargetDirectory = TargetFolder & "\" & FolderBaseName & _
                              "-" & FilenameCounter & "\"
            If System.IO.Directory.Exists(TargetDirectory) Then
                FilenameCounter += 1
            Else
                FolderExist = False
            End If
        End While

        Dim TopLevelTargetAsmFilename As String = SourceAsmName & "-" & FileSuffix & "-" & ProjectNo & "-" & FilenameCounter & ".iam"

        TargetAsmFilename = TargetDirectory & TopLevelTargetAsmFilename

        Try
            'create the directory for the design to be copied into
            System.IO.Directory.CreateDirectory(TargetDirectory)
        Catch ex As Exception
            MsgBox("Unable to create the directory for the new design: """ & TargetDirectory & """")
            ' Callers treat Nothing as the signal to clean up and stop.
            Return Nothing
        End Try

        'Copy the overall assembly file
        System.IO.File.Copy(SourceAsmFilename, TargetAsmFilename, True)

        'Open the top level assembly
        ThisApplication.SilentOperation = True
        Dim IAMNameValueMap As NameValueMap = ThisApplication.TransientObjects.CreateNameValueMap
        IAMNameValueMap.Add("DesignViewRepresentation", PlacementViewRep)
        ' The level of detail goes in angle brackets after the file name and the view
        ' representation goes in the options map. False opens the copy without a window.
        Dim PlacedTopLevelAsmDoc As AssemblyDocument = ThisApplication.Documents.OpenWithOptions(TargetAsmFilename & "<" & PlacementLOD & ">", IAMNameValueMap, False)
        ThisApplication.SilentOperation = False

        'loop through references
        Dim PlacedTopLevelAsmDocRefs As DocumentDescriptorsEnumerator = PlacedTopLevelAsmDoc.ReferencedDocumentDescriptors
        ' Each top-level reference is copied or reused and then repointed. Nested references are
        ' handled by recursion inside HandleDocumentDescriptor.
        For Counter1 As Integer = 1 To PlacedTopLevelAsmDocRefs.Count
            HandleDocumentDescriptor(PlacedTopLevelAsmDocRefs.Item(Counter1), TargetDirectory, FileSuffix, FilenameCounter, ProjectNo, DictCopiedFileNames,
                                     OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, DictCopyReuse)
        Next Counter1

        Return PlacedTopLevelAsmDoc
    End Function

    ''' <summary>
    ''' Handles one reference of a copied assembly. A part goes through ReplaceRef. Then each file
    ''' that the part file itself references is copied to a new name and repointed, unless that name
    ''' was already copied in this run; an assembly found there is opened and its references are
    ''' walked. An assembly goes through ReplaceRef and then recurses into its own references. Other
    ''' document types are left alone.
    ''' </summary>
    Private Sub HandleDocumentDescriptor(ByRef DocumentDescriptor As DocumentDescriptor, TargetDirectory As String, FileSuffix As String, _
                                         FilenameCounter As String, ProjectNo As String, ByRef DictCopiedFileNames As Dictionary(Of String, Byte), _
                                         ByVal OrigLayoutPartFile As PartDocument, ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, DictCopyReuse As Dictionary(Of String, String))
        If DocumentDescriptor.ReferencedDocumentType = DocumentTypeEnum.kPartDocumentObject Then
            If Not ReplaceRef(DocumentDescriptor, TargetDirectory, FileSuffix, ProjectNo, FilenameCounter, DictCopiedFileNames, OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, _
                         DictCopyReuse) Then
                ' A failed ReplaceRef only shows this message; the part's own file references are
                ' still processed.
                MsgBox("Replace ref failed.... contact developer....", MsgBoxStyle.Exclamation, Title.Replace("_", " "))
            End If
            Dim FileDescs As FileDescriptorsEnumerator = TryCast(DocumentDescriptor.ReferencedDocument, PartDocument).File.ReferencedFileDescriptors
            Dim FileDesc As FileDescriptor = Nothing
            For Each FileDesc In FileDescs
                Dim oFullFileName As String = GetNewFileName(FileDesc.FullFileName, TargetDirectory, FileSuffix, _
                                                           ProjectNo, FilenameCounter)
                ' Already copied in this run, so the reference is simply repointed to the existing
                ' copy.
                If DictCopiedFileNames.ContainsKey(oFullFileName) Then
                    FileDesc.ReplaceReference(oFullFileName)
                Else
                    ' Otherwise each document available in the referenced file is copied according
                    ' to its type. An assembly copy is opened without a window so its own
                    ' references can be walked. Each new name is recorded so that later references
                    ' reuse it.
                    Dim DocsEnum As DocumentsEnumerator = FileDesc.ReferencedFile.AvailableDocuments
                    For Counter2 As Integer = 1 To DocsEnum.Count
                        If DocsEnum.Item(Counter2).DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                            Dim AssemblyDoc As AssemblyDocument = CType(DocsEnum.Item(Counter2), AssemblyDocument)
                            Dim NewFileName As String = GetNewFileName(AssemblyDoc.FullFileName, TargetDirectory, FileSuffix, _
                                                                       ProjectNo, FilenameCounter)
                            System.IO.File.Copy(AssemblyDoc.FullFileName, NewFileName, True)
                            Dim NewAssemblyDoc As AssemblyDocument = ThisApplication.Documents.Open(NewFileName, False)
                            FileDesc.ReplaceReference(NewFileName)
                            DictCopiedFileNames.Add(NewFileName, 0)

                            'loop through references in the newly placed assembly to deal with those within it
                            Dim AsmRefs As DocumentDescriptorsEnumerator = NewAssemblyDoc.ReferencedDocumentDescriptors
                            For Counter1 As Integer = 1 To AsmRefs.Count
                                HandleDocumentDescriptor(AsmRefs.Item(Counter1), TargetDirectory, FileSuffix, FilenameCounter, _
                                                         ProjectNo, DictCopiedFileNames, OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, DictCopyReuse)
                            Next
                        ElseIf DocsEnum.Item(Counter2).DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                            Dim PartDoc As PartDocument = CType(DocsEnum.Item(Counter2), PartDocument)
                            Dim NewFileName As String = GetNewFileName(PartDoc.FullFileName, TargetDirectory, FileSuffix, _
                                                                       ProjectNo, FilenameCounter)
                            System.IO.File.Copy(PartDoc.FullFileName, NewFileName, True)
                            FileDesc.ReplaceReference(NewFileName)
                            DictCopiedFileNames.Add(NewFileName, 0)
                        Else
                            MsgBox("Found an unexpected filetype when copying derived references - please contact developer...",
                                   MsgBoxStyle.Exclamation, Title.Replace("_", " "))
                            ' An unexpected type stops processing for this whole descriptor,
                            ' including its remaining file references.
                            Exit Sub
                        End If
                    Next
                End If
            Next
        ElseIf DocumentDescriptor.ReferencedDocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            'Replace the file descriptor reference
            If Not ReplaceRef(DocumentDescriptor, TargetDirectory, FileSuffix, ProjectNo, FilenameCounter, DictCopiedFileNames, OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, _
                         DictCopyReuse) Then
                MsgBox("Replace ref failed.... contact developer....", MsgBoxStyle.Exclamation, Title.Replace("_", " "))
            End If

            ' Recursion walks the referenced assembly's own descriptors in the same way.
            ' DictCopiedFileNames keeps a file shared by several branches from being copied twice
            ' in one run.
            Dim AsmRefs As DocumentDescriptorsEnumerator = TryCast(DocumentDescriptor.ReferencedDocument, AssemblyDocument).ReferencedDocumentDescriptors
            For Counter1 As Integer = 1 To AsmRefs.Count
                HandleDocumentDescriptor(AsmRefs.Item(Counter1), TargetDirectory, FileSuffix, FilenameCounter, _
                                         ProjectNo, DictCopiedFileNames, OrigLayoutPartFile, CopiedLayoutDocumentDescriptor, DictCopyReuse)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Copies one referenced file to its numbered target name and repoints the descriptor to the
    ''' copy, unless DictCopyReuse maps the file to something other than 'Copy'. A file copied
    ''' earlier in this run is not copied again but is still repointed. A failed copy returns False
    ''' and leaves the descriptor unchanged. A reused file returns True with the descriptor left on
    ''' the original file.
    ''' </summary>
    Public Shared Function ReplaceRef(DD As DocumentDescriptor, TargetDirectory As String, FileSuffix As String, ProjectNo As String, _
                           FilenameCounter As Integer, ByRef DictCopiedFileNames As Dictionary(Of String, Byte), _
                           OrigLayoutPartFile As PartDocument, ByRef CopiedLayoutDocumentDescriptor As DocumentDescriptor, _
                           DictCopyReuse As Dictionary(Of String, String)) As Boolean

        'Get the original filename for the reference
        Dim SourceSubFileName As String = DD.ReferencedFileDescriptor.FullFileName
        ' For example, 'Frame.ipt' with an empty suffix, project '001' and counter 2 becomes
        ' 'Frame001-2.ipt' in TargetDirectory.
        Dim TargetSubFilename As String = GetNewFileName(SourceSubFileName, TargetDirectory, FileSuffix, ProjectNo, FilenameCounter)

        If Not DictCopyReuse.ContainsKey(SourceSubFileName) OrElse DictCopyReuse(SourceSubFileName) = "Copy" Then
            'If there is an associated entry in the attrib dictionaryy, possibly related file(s) might also need copying, depending on the value in the dictionary
            If Not DictCopiedFileNames.ContainsKey(TargetSubFilename) Then
                Try
                    System.IO.File.Copy(SourceSubFileName, TargetSubFilename, True)
                    DictCopiedFileNames.Add(TargetSubFilename, 0)
                Catch ex As Exception
                    Return False
                End Try
            End If
            DD.ReferencedFileDescriptor.ReplaceReference(TargetSubFilename)

            'Set the CopiedLayoutDocumentDescriptor as the range of Documents etc is very limited
            'in the assembly document
            If SourceSubFileName = OrigLayoutPartFile.FullFileName Then
                ' Remembers the descriptor of the copied layout part. PlaceAndConstrain uses it to
                ' find that part's occurrence inside the new copy.
                CopiedLayoutDocumentDescriptor = DD
            End If
        Else
            'Files should be reused

        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds TargetDirectory + base name + FileSuffix + ProjectNo + '-' + counter + extension. The
    ''' last four characters of the file name are taken as the extension, so the name is expected to
    ''' end in a dot and three letters. No separator joins the base name to the suffix; for example,
    ''' suffix 'X' turns 'Frame.ipt' into 'FrameX001-2.ipt'.
    ''' </summary>
    Public Shared Function GetNewFileName(SourceSubFileName As String, TargetDirectory As String, FileSuffix As String, _
                                    ProjectNo As String, FilenameCounter As Integer) As String
        Dim FileName As String = System.IO.Path.GetFileName(SourceSubFileName)
        Dim DirName As String = System.IO.Path.GetDirectoryName(SourceSubFileName)
        Return TargetDirectory & Left(FileName, Len(FileName) - 4) & FileSuffix & _
            ProjectNo & "-" & FilenameCounter & Right(FileName, 4)
    End Function

    ' INV Housekeeping methods
    Private Sub Cleanup(ByRef SourceAsmDoc As AssemblyDocument, ByRef GA As AssemblyDocument, _
                        ByRef GridRefPartDoc As PartDocument)

        ' Common exit path. It closes the template and, when given, the layout part without
        ' saving, ignoring close errors. It then rebuilds and updates GA, ends or aborts any open
        ' transaction, clears the transaction history and re-enables input. GA must be set, as it
        ' is used without a check.
        If SourceAsmDoc IsNot Nothing Then
            Try
                SourceAsmDoc.Close(True)
            Catch
            End Try
        End If

        If GridRefPartDoc IsNot Nothing Then
            Try
                GridRefPartDoc.Close(True)
            Catch
            End Try
        End If

        GA.Rebuild2(True)
        GA.Update()

        ' End is tried first so the work is kept; Abort is the fallback when End throws.
        If ThisApplication.TransactionManager.CurrentTransaction IsNot Nothing Then
            Try
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
                ThisApplication.TransactionManager.CurrentTransaction.Abort()
            End Try
        End If
        Try
            ThisApplication.TransactionManager.ClearAllTransactions()
        Catch
        End Try

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

    End Sub

    ''' <summary>
    ''' Disables user input and starts a global transaction on oDoc named Title. If starting throws,
    ''' the open transaction is ended, or aborted with the history cleared, and one more start is
    ''' tried. An exception from that second start goes to the caller. Input stays disabled until
    ''' PerformanceFinish or Cleanup turns it back on.
    ''' </summary>
    Private Function PerformanceStart(ByRef oDoc As AssemblyDocument) As Inventor.Transaction

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
        Dim oTrans As Inventor.Transaction = Nothing
        Try
            oTrans = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        Catch
            Try
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
                ThisApplication.TransactionManager.CurrentTransaction.Abort()
                ThisApplication.TransactionManager.ClearAllTransactions()
            End Try
        End Try

        If oTrans Is Nothing Then
            oTrans = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        End If

        Return oTrans
    End Function

    ''' <summary>
    ''' Ends the transaction, falling back to Abort, then re-enables input and updates the view.
    ''' ForceRefresh, which is False at every call in this class, would also turn screen updating on
    ''' and hide and show the application window.
    ''' </summary>
    Private Sub PerformanceFinish(ByRef oTrans As Inventor.Transaction, ForceRefresh As Boolean)

        Try
            oTrans.End()
        Catch
            Try
                oTrans.Abort()
            Catch
            End Try
        End Try

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

        If ForceRefresh Then
            ThisApplication.ScreenUpdating = True
            ThisApplication.Visible = False
            ThisApplication.Visible = True
        End If

        ThisApplication.ActiveView.Update()

    End Sub

    ''' <summary>
    ''' Ends the current transaction, if any, and clears the history. Each step ignores errors,
    ''' including the one raised when no transaction is current.
    ''' </summary>
    Private Sub ClearAllTransactions()
        Try
            ThisApplication.TransactionManager.CurrentTransaction.End()
        Catch
        End Try
        Try
            ThisApplication.TransactionManager.ClearAllTransactions()
        Catch
        End Try

    End Sub

End Class
