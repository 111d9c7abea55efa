Imports Inventor
Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form


    Private Sub ButtonExport_Click(sender As Object, e As EventArgs) Handles ButtonExport.Click

        ' Perform a check to ensure a folder has been nominated prior to starting...
        If LabelMainInfo.ForeColor = System.Drawing.Color.DarkRed Then
            ' A dark red info label is what marks that no export folder has been chosen yet.
            MsgBox("Please select an export folder before continuing!", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
            Exit Sub
        End If

        Dim FileNameCounter As Integer = 1
        Dim ExportCounterSuccess As Integer = 0
        Dim ExportCountFailure As Integer = 0
        Dim FN As String = ""
        Dim PartQTY As Integer = 0
        Dim LongestFN As Integer = 0

        ' Prepare for export...
        Dim oDoc As AssemblyDocument = m_application.ActiveEditDocument

        ' If the delimeters are actually "included" in the string, then we will break the file format up if it contains any "[" symbols...
        Dim oDelimChars() As String = Split(ExportFileFormat, "[")

        Dim ExportWholeStr As List(Of String)
        ' Splitting on "[" gives pieces that GetAllFNInfo either swaps for a property value or
        ' copies as literal text. For example, "[A[-[B" splits into "", "A", "-", "B". The empty
        ' first piece is skipped, A and B become property values if they are keys, and "-" is
        ' kept.
        ExportWholeStr = oDelimChars.ToList

        'Clear the DelimDict List.  Each export formatting file will add different names, so the dictionary MUST be cleared now...
        DelimDict.Clear()

        ' So, we have a list of the delimeters that will comprise our filename.  We don't know if they actually exist or not, but using the below code, we now add them to our delim dictionary, and we don't care which of those exist in the design, so long as the code is forced to turn the entries to string.  It will also make the code more efficient as it will be doing the replace code once per data type...
        For Each str As String In DelimList
            ' Add throws if DelimList contains the same entry twice, so its entries must be
            ' unique.
            DelimDict.Add(str, CByte(0))
        Next

        ' Depending on what the user has selected, we prepare the DXF text list for export first.
        ' This code is run once and then added to the dictionary based on row index to ensure the right
        ' dictionary is passed to the right subroutine.
        Dim InsertionPropertyList As New List(Of String)
        If AddTextInsideDXF = True Then
            InsertionPropertyList = Split(ExportFormatDXFText, "[").ToList
        End If

        Dim doMgr As DesignProjectManager = m_application.DesignProjectManager
        Dim dpDesignProject As DesignProject = doMgr.ActiveDesignProject
        oConfirmEntryPath = dpDesignProject.WorkspacePath
        Dim ConfirmEntryFilepath As String = oConfirmEntryPath & "\ConfirmEntry.txt"
        ' The StreamWriter below opens this file in append mode. Without this delete, the list
        ' from every earlier run would pile up in front of the new one.
        If System.IO.File.Exists(ConfirmEntryFilepath) Then System.IO.File.Delete(ConfirmEntryFilepath)

        ' At the start of the export we want to prepare the correct filenames for each of the files...
        For Each item As KeyValuePair(Of SheetMetalComponentDefinition, Dictionary(Of String, Object)) In oDictDefs
            ' Parts with a QTYPROP of zero are skipped, and every later loop over oDictDefs
            ' applies the same test. This keeps the counts, grid rows and DXFInsertDict entries in
            ' step.
            If Not item.Value("QTYPROP") = 0 Then
                FN = GetAllFNInfo(ExportWholeStr, item.Value, DelimDict)
                Dim x As Integer = FN.Length
                ' The longest name sets the column width for the confirmation list. If the longest
                ' name is 20 characters, every entry is padded to 25, so the "Already exists"
                ' notes line up.
                If x > LongestFN Then LongestFN = x
                ' Add to the dictionary. The name is stored afresh on every click, so a format
                ' saved since an earlier click names the files.
                item.Value("CYVORAFN") = FN
                PartQTY += 1
            End If
        Next item

        ' Create an Export text file
        Using writer As New System.IO.StreamWriter(ConfirmEntryFilepath, True)
            writer.WriteLine("")
            writer.WriteLine(PartQTY & " file(s) will be exported to the following folder: " & ExportLocation)
            writer.WriteLine("")
            For Each item As KeyValuePair(Of SheetMetalComponentDefinition, Dictionary(Of String, Object)) In oDictDefs
                If Not item.Value("QTYPROP") = 0 Then
                    FN = item.Value("CYVORAFN")
                    FN = FN & ".dxf"
                    FN = FN.PadRight(LongestFN + 5)
                    If System.IO.File.Exists(ExportLocation & "\" & FN) Then
                        FN = FN & " - Already exists - will be overwritten..."
                    End If
                    writer.WriteLine(FN)
                End If
            Next item
        End Using

        ' Create a dictionary for each component definition to hold the DXF text property information ready to be added into the DXF during export...
        Dim DXFInsertDict As New Dictionary(Of SheetMetalComponentDefinition, List(Of String))

        ' Calculate the number of lines first to ensure that everything calculates correctly...
        Dim DXFLineQTY As Integer = 1
        ' The count starts at one line, and each piece containing the new-line marker adds
        ' another. Two markers give three lines.
        For Each item In InsertionPropertyList
            If item.Contains(DXFNewLineEntry) Then DXFLineQTY += 1
        Next item

        If AddTextInsideDXF = True Then
            For Each item As KeyValuePair(Of SheetMetalComponentDefinition, Dictionary(Of String, Object)) In oDictDefs
                If Not item.Value("QTYPROP") = 0 Then
                    ' Each part gets its own copy, because AddToDictCompDXFText removes and
                    ' overwrites entries in the list it is given. Passing InsertionPropertyList
                    ' directly would leave every part sharing, and overwriting, one list.
                    Dim SetOfLines As New List(Of String)
                    For Each item2 In InsertionPropertyList
                        SetOfLines.Add(item2)
                    Next item2
                    AddToDictCompDXFText(SetOfLines, item.Value, DXFLineQTY)

                    ' Transfer the information into the new dictionary
                    DXFInsertDict.Add(item.Key, SetOfLines)

                    ' Now add to the existing dictionary in case we ever need this information in the past...
                    Try
                        If Not item.Value.ContainsKey("CYVORADXFTEXT") Then item.Value.Add(key:="CYVORADXFTEXT", value:=FN)
                    Catch
                    End Try

                End If
            Next item
        End If


        ' DefaultButton2 makes "No" the default, and "No" goes straight on to the export.
        Dim msgboxans As MsgBoxResult = MsgBox("This operation will create a total of " & PartQTY & " export files" & (vbLf) & (vbLf) _
                                               & "Would you like to see the list of files?" & (vbLf) & (vbLf) _
                                               & "Hit 'No' to proceed", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNoCancel, Title.Replace("_", " "))

        If msgboxans = MsgBoxResult.Yes Then

            Process.Start(ConfirmEntryFilepath)

            ' Now ask the user if they want to continue
            Dim msgboxans2 As MsgBoxResult = MsgBox("Proceed with export?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " "))
            If msgboxans2 = MsgBoxResult.No Then
                ' Get out
                Exit Sub
            End If

        ElseIf msgboxans = MsgBoxResult.Cancel Then
            ' Get out
            Exit Sub
        End If

        ' Get on with the business...
        m_application.UserInterfaceManager.UserInteractionDisabled = True ' Disable for the time being...
        ProgressBar1.Visible = True

        ' Delete any pre-existing ConfirmEntry file for this session...
        Try
            ' The list may still be open in the viewer started above, so a failed delete is
            ' ignored.
            System.IO.File.Delete(ConfirmEntryFilepath)
        Catch
        End Try


        ' The Export Begins...
        Dim TimeNow As DateTime = Now()

        ' Prepare the Progress bar...
        ResetBackgroundColorDGV()
        ProgressBar1.Visible = True
        ' Maximum counts every definition, including those with zero quantity, while Value starts
        ' at 1. The bar may therefore finish short of, or try to pass, its maximum.
        ProgressBar1.Maximum = oDictDefs.Count
        ProgressBar1.Minimum = 0
        ProgressBar1.Step = 1
        ProgressBar1.Value = 1

        ' Prepare to Export...
        m_application.SilentOperation = True
        ' CreateDirectory also creates missing parent folders and does nothing if the folder
        ' already exists.
        System.IO.Directory.CreateDirectory(ExportLocation)

        Dim logfile As String = "Fenravia DXF Export Log" & (vbNewLine) _
        & (vbNewLine) & "Inventor Assembly File: " & oDoc.FullFileName & (vbNewLine) _
     & "Inventor User:" & m_application.UserName & (vbNewLine) _
     & "Date: " & Now() & (vbNewLine) _
     & "Total Sheet Metal Component Count: " & PartQTY & (vbNewLine) _
     & (vbNewLine)
        ' The counts go in here once the loop has made them.
        Dim LogCountsAt As Integer = logfile.Length

        Dim DXFExportLog As String = ExportLocation & "\DXFExportLog.txt"
        ' The old log is removed up front because a new one is written only if the user asks to
        ' view it. Declining would otherwise leave the previous run's log beside the new files.
        If System.IO.File.Exists(DXFExportLog) Then System.IO.File.Delete(DXFExportLog)

        ' Determine the enum values for line types before the loop runs by pre-setting the default values to the standard solid type.
        Dim OutLineval As Int64 = 0
        Dim InLineval As Int64 = 0
        Dim InBendval As Int64 = 0
        Dim OutBendval As Int64 = 0
        ' Each line type is passed ByRef and overwritten, so the zero starting values never reach
        ' the export string.
        SetLineTypeEnums(OutLineval, InLineval, InBendval, OutBendval)

        ' Prepare the export string
        Dim ExportString As String = "FLAT PATTERN DXF" _
        & "?AcadVersion=" & DXFVersion
        ' Commas in the stored colour become semicolons for the export string. For example,
        ' "255,0,0" becomes "255;0;0".
        If OuterProfileVisibility = True Then ExportString = ExportString & "&OuterProfileLayer=" & OuterProfileName & "&OuterProfileLayerColor=" & Replace(OuterProfileColor, ",", ";") & "&OuterProfileLayerLineType=" & OutLineval
        If InnerProfileVisibility = True Then ExportString = ExportString & "&InteriorProfilesLayer=" & InnerProfileName & "&InteriorProfilesLayerColor=" & Replace(InnerProfileColor, ",", ";") & "&InteriorProfilesLayerLineType=" & InLineval
        If BendUpVisibility = True Then ExportString = ExportString & "&BendUpLayer=" & BendUpName & "&BendUpLayerColor=" & Replace(BendUpColor, ",", ";") & "&BendUpLayerLineType=" & InBendval
        If BendDownVisibility = True Then ExportString = ExportString & "&BendDownLayer=" & BendDownName & "&BendDownLayerColor=" & Replace(BendDownColor, ",", ";") & "&BendDownLayerLineType=" & OutBendval
        Dim TempInvisibleLayersList As String = "&InvisibleLayers="
        ' A standard layer whose visibility is unticked is named in InvisibleLayers so that it is
        ' left out of the DXF.
        If OuterProfileVisibility = False Then TempInvisibleLayersList = TempInvisibleLayersList & "IV_OUTER_PROFILE;"
        If InnerProfileVisibility = False Then TempInvisibleLayersList = TempInvisibleLayersList & "IV_INTERIOR_PROFILES;"
        If BendUpVisibility = False Then TempInvisibleLayersList = TempInvisibleLayersList & "IV_BEND;"
        If BendDownVisibility = False Then TempInvisibleLayersList = TempInvisibleLayersList & "IV_BEND_DOWN;"
        ' These layers are hidden on every export, whatever the settings. The last entry has no
        ' trailing semicolon.
        TempInvisibleLayersList = TempInvisibleLayersList & "IV_UNCONSUMED_SKETCHES;" _
        & "IV_ALTREP_BACK;" _
        & "IV_ALTREP_FRONT;" _
        & "IV_ARC_CENTERS;" _
        & "IV_TOOL_CENTER_DOWN;" _
        & "IV_TOOL_CENTER;" _
        & "IV_ARC_CENTERS;" _
        & "IV_TANGENT"
        TempInvisibleLayersList = TempInvisibleLayersList _
        & "&SimplifySplines=" & SimplifySplines _
        & "&SplineTolerance=0.01" _
        & "&RebaseGeometry=" & RebaseGeometry _
        & "&MergeProfilesIntoPolyline=" & MergePolylines

        ExportString = ExportString & TempInvisibleLayersList

        ' ****
        ' Begin looping through the process for each part in the Dictionary
        ' ****
        For Each item As KeyValuePair(Of SheetMetalComponentDefinition, Dictionary(Of String, Object)) In oDictDefs
            If Not item.Value("QTYPROP") = 0 Then

                Dim ItemKey As SheetMetalComponentDefinition = item.Key

                ' Deselect all 
                DGV.ClearSelection()
                ' Highlight and select the part name for the current part
                HighlightDGVRow(FileNameCounter - 1)
                ' If it's 3 or later, scroll to the 3rd last row to ensure user has context.
                If FileNameCounter > 3 Then DGV.FirstDisplayedScrollingRowIndex = FileNameCounter - 3

                ' Update status bar info text
                InfoText = "Processing file " & FileNameCounter & " of " & oDictDefs.Count & " (" & FileNameCounter - ExportCountFailure - 1 & " Successful, " & ExportCountFailure & " Failed)"
                m_application.StatusBarText = InfoText
                ProgressLabel.Text = InfoText

                logfile = logfile & "*************************************************************" & (vbNewLine)

                ' Add one to the file counter
                FileNameCounter += 1

                Dim CurrentKey As SheetMetalComponentDefinition = item.Key
                Dim CurrentDoc As PartDocument = CurrentKey.Document
                ' Nothing converts to False for a Boolean, so documents are kept open unless a
                ' branch below sets this to True.
                Dim ClosePartDocument As Boolean = Nothing
                If IsNothing(CurrentKey.FlatPattern) Then
                    ' Any exception from this first unfold, including one raised by
                    ' PerformanceStart, falls through to a second attempt. The Finally below still
                    ' runs when the inner Catch ends with Continue For, so PerformanceFinish
                    ' always gets the transaction from this first attempt.
                    Try ' Means FlatPattern doesn't exist (is not flat patterned)
                        ' Setup rollback during unfold export.
                        oTrans = PerformanceStart(CurrentDoc)
                        ' Unfold the part.
                        CurrentKey.Unfold()
                        ClosePartDocument = True ' Force document closure at the end of individual operation

                        ' Add two lines for some separation in the log
                        logfile = logfile & "Component Filename: " & TrimInteriorOfString(item.Key.Document.FullFileName, 100).PadLeft(149) & vbNewLine
                        Dim LKString As String = "Flat patterned during export - requires save."
                        logfile = logfile & LKString.PadLeft(170) & vbNewLine

                    Catch
                        Try ' Means that the program needed to open the file in order to do the work

                            InfoAddText = "Attempting unfold..."
                            m_application.StatusBarText = InfoText & " " & InfoAddText & " of file: " & CurrentDoc.DisplayName
                            ProgressLabel.Text = InfoText & " " & InfoAddText

                            ' The second parameter opens the document without a visible window
                            ' before the unfold is retried.
                            m_application.Documents.Open(CurrentDoc.FullDocumentName, False)
                            CurrentKey.Unfold()
                            ClosePartDocument = True ' Force document closure at the end of individual operation

                            ' Add two lines for some separation in the log
                            logfile = logfile & "Component Filename: " & TrimInteriorOfString(item.Key.Document.FullFileName, 100).PadLeft(149) & vbNewLine
                            Dim LKString As String = "Flat patterned during export - requires save."
                            logfile = logfile & LKString.PadLeft(170) & vbNewLine
                        Catch ' Flat pattern cannot be created and export cannot proceed.

                            ExportCountFailure += 1

                            ' Update the background color of the failed flat pattern file
                            RowFailed(FileNameCounter - 2)

                            ' Close the document
                            CurrentDoc.Close(True)

                            ' Add two lines for some separation in the log
                            logfile = logfile & "Component Filename: " & TrimInteriorOfString(item.Key.Document.FullFileName, 100).PadLeft(149) & vbNewLine
                            Dim LKString As String = "Flat pattern operation failed - please interrogate part."
                            logfile = logfile & LKString.PadLeft(170) & vbNewLine & vbNewLine

                            ' Progress bar increment...
                            Try
                                ' Value throws once it would go past Maximum, so the catch pins it
                                ' at the maximum instead.
                                ProgressBar1.Value += 1
                            Catch
                                ProgressBar1.Value = ProgressBar1.Maximum
                            End Try
                            ProgressBar1.Refresh()

                            ' Get out for this part, reach the next part.
                            Continue For

                        End Try

                    Finally

                        ' Cleanup rollback.
                        ' Finish rollback.
                        PerformanceFinish(oTrans)

                        ' Need to reset the graphic window notification in case Rollback fails
                        ' to remove any temporary features added during the process...
                        Me.Visible = False
                        Me.Visible = True

                    End Try

                Else

                    ' Documents that already had a flat pattern are left open after export.
                    ClosePartDocument = False

                    ' Add two lines for some separation in the log
                    logfile = logfile & "Component Filename: " & TrimInteriorOfString(item.Key.Document.FullFileName, 100).PadLeft(149) & vbNewLine
                    Dim LKString As String = "Flat pattern operation successful."
                    logfile = logfile & LKString.PadLeft(170) & vbNewLine

                End If ' End: Is this part flat patterned?

                FN = item.Value("CYVORAFN")
                Dim oDataIO As DataIO = CurrentDoc.ComponentDefinition.DataIO
                Dim PerformExport As Boolean = True

                ' Check if the file already exists, and if so, we delete it in order to preserve consistency
                If System.IO.File.Exists((ExportLocation & "\" & FN & ".dxf")) Then
                    ' An existing file is deleted before export so that a failed export cannot
                    ' leave an older DXF that looks current. If the delete fails, for example
                    ' because the file is open, the part counts as failed and its export is
                    ' skipped.
                    Try
                        System.IO.File.Delete((ExportLocation & "\" & FN & ".dxf"))
                    Catch

                        Dim LKString As String = "DXF Export Failed - Existing file could not be overwritten (may be currently open)"
                        logfile = logfile & LKString.PadLeft(170) & vbNewLine & vbNewLine
                        ExportCountFailure += 1
                        RowFailed(FileNameCounter - 2)
                        PerformExport = False
                    End Try
                End If

                ' Perform the export actions
                If PerformExport = True Then
                    Try
                        InfoAddText = "Exporting..."
                        m_application.StatusBarText = InfoText & " " & InfoAddText
                        ProgressLabel.Text = InfoText & " " & InfoAddText

                        oDataIO.WriteDataToFile(ExportString, (ExportLocation & "") _
                            & "\" & FN & ".dxf")

                        Dim LKString As String = "DXF Export Successful."
                        logfile = logfile & LKString.PadLeft(170) & vbNewLine
                        LKString = "Exported File: " & TrimInteriorOfString((ExportLocation & "") _
                            & "\" & FN & ".dxf", 100)
                        logfile = logfile & LKString.PadLeft(170) & vbNewLine

                    Catch
                        ' No file was written: the part counts as failed, and no text is added.
                        ExportCountFailure += 1
                        RowFailed(FileNameCounter - 2)
                        PerformExport = False
                        Dim LKString As String = "DXF Export Failed - Reason Unknown."
                        logfile = logfile & LKString.PadLeft(170) & vbNewLine
                    End Try

                    ' Need to add to text on this section
                    If PerformExport AndAlso AddTextInsideDXF = True Then
                        Dim OperationSuccess As Boolean = True
                        ' First show the label to indicate the changed status...
                        InfoAddText = "Adding DXF Text..."
                        m_application.StatusBarText = InfoText & " " & InfoAddText
                        ProgressLabel.Text = InfoText & " " & InfoAddText

                        ' DXFInsertDict has an entry for this part because it was filled under the
                        ' same AddTextInsideDXF flag for every part with a non-zero quantity.
                        DXFProcessing.AddText(ExportLocation & "\" & FN, TextHeight, DXFInsertDict(ItemKey), OperationSuccess, DXFLineQTY, DXFTextSizeIsFixed, DXFTextSizeFixed, DXFTextSizeScaled, DXFTextLocation, DXFNewLineEntry, DXFVersion)

                        If OperationSuccess = True Then
                            Dim LKString As String = "Text add to DXF successful."
                            logfile = logfile & LKString.PadLeft(170) & vbNewLine & vbNewLine
                        Else
                            Dim LKString As String = "Text add to DXF failed."
                            logfile = logfile & LKString.PadLeft(170) & vbNewLine & vbNewLine
                        End If

                    End If

                    If PerformExport Then ExportCounterSuccess += 1

                End If

                ' Progress bar increment
                DGV.ClearSelection()
                Try
                    ProgressBar1.Value += 1
                Catch
                    ProgressBar1.Value = ProgressBar1.Maximum
                End Try
                ProgressBar1.Refresh()

                ' Close the occurence now that we are done
                If ClosePartDocument = True Then
                    ' Only documents unfolded during this run are closed. Close(True) skips
                    ' saving, so the flat pattern created here is not kept in the part file, which
                    ' is why the log says it "requires save".
                    CurrentDoc.Close(True)
                End If

            End If 'This will catch if FN has no QTY, and if so, just get out of this loop.

        Next item

        DGV.ClearSelection()
        ProgressLabel.Text = "Complete"

        ' Perform updates prior to leaving...
        m_application.ActiveDocument.Update()
        m_application.ActiveView.Update()
        ' These undo the settings made before the loop. Inventor user interaction stays disabled
        ' until they run.
        m_application.SilentOperation = False
        m_application.UserInterfaceManager.UserInteractionDisabled = False

        Dim TotalTimeTelken As TimeSpan = Now().Subtract(TimeNow)
        logfile = logfile.Insert(LogCountsAt, "Successful Count: " & ExportCounterSuccess & (vbNewLine) & "Failed Count:" & ExportCountFailure & (vbNewLine) & (vbNewLine))


        ' When no part was exported and none failed, none of these messages is shown.
        If ExportCounterSuccess > 0 And ExportCountFailure = 0 Then
            ' Open the Export File Location in Explorer
            Dim msgboxans4 As MsgBoxResult = MsgBox(ExportCounterSuccess & " file(s) successfully exported in " & TotalTimeTelken.TotalSeconds.ToString("0.00") & " seconds..." & (vbLf) & (vbLf) _
                                                    & "Export location: " & ExportLocation & (vbLf) & (vbLf) _
                                                    & "Open export folder now?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Export complete - all files successful")
            If msgboxans4 = MsgBoxResult.Yes Then
                ' Open the export folder in explorer
                OpenExportFolder(ExportLocation)
            End If

        ElseIf ExportCounterSuccess > 0 And ExportCountFailure > 0 Then
            Dim msgboxans3 As MsgBoxResult = MsgBox(ExportCounterSuccess & " file(s) successfully exported in " & TotalTimeTelken.TotalSeconds.ToString("0.00") & " seconds..." & (vbLf) & (vbLf) _
                                                    & ExportCountFailure & " file(s) failed. Right click on any row to open file and investigate cause of error." & (vbLf) & (vbLf) _
                                                    & "Export location: " & ExportLocation & (vbLf) & (vbLf) _
                                                    & "Open export folder now?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Export complete - some failures")
            If msgboxans3 = MsgBoxResult.Yes Then
                ' Open the export folder in explorer
                OpenExportFolder(ExportLocation)
            End If

        ElseIf ExportCounterSuccess = 0 And ExportCountFailure > 0 Then
            ' All fail
            MsgBox("No file(s) successfully exported. Right click on any row to open file and investigate cause of error.", MsgBoxStyle.OkOnly, "Export failed - no files exported")

        End If

        Dim msgboxanslog As MsgBoxResult = MsgBox("View log file?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title.Replace("_", " "))
        If msgboxanslog = MsgBoxResult.Yes Then

            ' log file...
            logfile = logfile & (vbNewLine) & "End of log"
            ' The log reaches disk only when the user chooses to view it.
            System.IO.File.WriteAllText(DXFExportLog, logfile)
            Process.Start(DXFExportLog)

        End If


        DXFExportPressed = True

        Exit Sub

    End Sub

    Private Sub SetLineTypeEnums(ByRef Out As Int64, ByRef InLine As Int64, ByRef BendUp As Int64, ByRef BendDown As Int64)
        ' Only the exact text "Dashed" selects the second value. Any other text, including an
        ' empty string, gets the first value.
        If OuterProfileLineType = "Dashed" Then
            Out = 37634
        Else
            Out = 37633
        End If
        If InnerProfileLineType = "Dashed" Then
            InLine = 37634
        Else
            InLine = 37633
        End If
        If BendUpLineType = "Dashed" Then
            BendUp = 37634
        Else
            BendUp = 37633
        End If
        If BendDownLineType = "Dashed" Then
            BendDown = 37634
        Else
            BendDown = 37633
        End If
    End Sub
    Public Sub ResetBackgroundColorDGV()
        Dim row As DataGridViewRow
        Dim col As DataGridViewCell
        For Each row In DGV.Rows
            For Each col In row.Cells
                col.Style.BackColor = SystemColors.Window
            Next col
        Next row
    End Sub

    ' Below copied from SM launcher and edited as required for True DXF export...

    Public Function GetAllFNInfo(ListFileFormat As List(Of String), PropDict As Dictionary(Of String, Object), DelimDict As Dictionary(Of String, Byte)) As String

        Dim results As New System.Text.StringBuilder
        results.Clear()
        For Each item In ListFileFormat
            ' Empty pieces, such as the leading one left when the format starts with "[", add
            ' nothing.
            If Not item = "" Then
                If PropDict.ContainsKey(item) Then

                    ' Just add an item meaning blank
                    If String.IsNullOrEmpty(CStr(PropDict(item))) = True Then
                        results.Append("BLANK")
                    Else
                        results.Append(PropDict(item))
                    End If
                Else
                    ' A piece that is not a property key is copied as literal text.
                    results.Append(item)
                End If
            End If
        Next
        Return results.ToString

    End Function

    ''' <summary>
    ''' The list is changed in place. Property keys become their values and blank values become
    ''' "BLANK", while other pieces stay as literal text.
    ''' </summary>
    Public Sub AddToDictCompDXFText(ByRef ListFileFormat As List(Of String), PropDict As Dictionary(Of String, Object), ByRef DXFLineQTY As Integer)

        ' Remove first and last values if blank for the following
        If ListFileFormat(0) = "" Then ListFileFormat.RemoveAt(0)
        If ListFileFormat.Count > 0 AndAlso ListFileFormat(ListFileFormat.Count - 1) = "" Then ListFileFormat.RemoveAt(ListFileFormat.Count - 1)

        For x As Integer = 0 To ListFileFormat.Count - 1
            Dim item As String = ListFileFormat(x)

            ' A piece equal to vbNewLine is left in place and only adds to the line count.
            If Not item = vbNewLine Then
                If PropDict.ContainsKey(item) Then

                    ' Just add an item meaning blank
                    If String.IsNullOrEmpty(CStr(PropDict(item))) = True Then
                        ListFileFormat(x) = "BLANK"
                    Else
                        ListFileFormat(x) = PropDict(item)
                    End If
                End If
            Else
                DXFLineQTY += 1
            End If
        Next
    End Sub

    Public Function RemovePROPFromFilename(ByRef FileName As String)
        ' Every occurrence is removed, wherever it appears. For example, "PROPERTY" becomes
        ' "ERTY".
        Return Replace(FileName, "PROP", "")
    End Function

    Public Sub OpenExportFolder(Path As String)
        ' The folder is created first so that Explorer is given a folder that exists.
        System.IO.Directory.CreateDirectory(Path)
        System.Diagnostics.Process.Start("explorer.exe", Path)
    End Sub

    Public Sub RowFailed(RowNum As Integer)
        Dim cell As DataGridViewCell
        ' RowNum must be a valid grid row index.
        For Each cell In DGV.Rows(RowNum).Cells
            cell.ToolTipText = "DXF of flat pattern could not be exported for this part" & (vbLf) & (vbLf) _
                        & "Right click on row to open the part to diagnose the problem..."
            cell.Style.BackColor = System.Drawing.Color.Salmon
        Next cell
        ' The "Open All Failed Parts" menu item and its handler are added only on the first
        ' failure, however many rows fail.
        If RowFailure = False Then
            RowFailure = True


            ToolStripOpenAll = ContextMenuFailedParts.Items.Add("Open All Failed Parts (and Exit)")
            ToolStripOpenAll.Font = New Font("tahoma", 9, FontStyle.Regular, GraphicsUnit.Point, 0)
        End If
    End Sub
End Class
