' Drives the sheet-metal DXF export form inside Inventor. It builds two token strings, one for the
' export filename and one for text placed inside the DXF, from part properties and free text, and
' it picks the export folder, edits layer settings and opens parts that failed from the results
' grid. It also lays out flat-pattern views on a new drawing and wraps work in a global
' transaction. Both token builders share PropStringBuilder, and both preview handlers read the
' first entry of oDictDefs and rebuild DelimDict. Every Close passes through FormClosing into
' ShutDown, which empties PropDict and oDictDefs, so parts must be opened from the grid before the
' form closes.
Imports Inventor
Imports System.IO

Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"
    ''' <summary>
    ''' Opens in Inventor the part behind each grid row whose cell is colored Salmon, then closes
    ''' the form. The parts are opened before Close, because closing runs ShutDown, which empties
    ''' oDictDefs, the only link from a grid file name to a full path.
    ''' </summary>
    Public Sub OpenAllFailed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripOpenAll.Click
        ' Open any files that have currently failed
        Visible = False
        Dim Row As DataGridViewRow
        Dim RowCell As DataGridViewCell

        For Each Row In DGV.Rows
            For Each RowCell In Row.Cells
                If RowCell.Style.BackColor = System.Drawing.Color.Salmon Then
                    Dim FileNameDGV As String = Row.Cells("Filename").Value
                    ' Matching compares bare file names with the grid's Filename column. When two
                    ' parts in different folders share a name, the first one met in oDictDefs is
                    ' opened and the Exit For skips the others.
                    For Each Part In oDictDefs
                        Dim PartFileName As String = Part.Key.Document.FullFileName
                        If IO.Path.GetFileName(PartFileName) = FileNameDGV Then
                            m_application.Documents.Open(PartFileName, True)
                            Exit For
                        End If
                    Next
                End If
                ' Only the first cell of each row is tested, because this Exit For leaves the cell
                ' loop after one pass, whether or not that cell matched.
                Exit For
            Next
        Next

        ' Close raises FormClosing and so ShutDown, which restores Inventor's silent-operation and
        ' interaction flags. Dispose then releases the form.
        Close()
        Me.Dispose()

    End Sub

#Region "Calibrate Assembly Exports"
    ''' <summary>
    ''' Adds the row to the current selection without clearing other rows. A RowNum outside the
    ''' grid's range throws.
    ''' </summary>
    Public Sub HighlightDGVRow(ByVal RowNum As Integer)
        DGV.Rows(RowNum).Selected = True
    End Sub

    ''' <summary>
    ''' Creates a new visible drawing from the ISO drawing template and puts one flat-pattern base
    ''' view at scale 1 for each part in oDictDefs. The views are stacked in a single column: their
    ''' left edges sit on X = 0 and each top edge meets the bottom of the view above, starting at Y
    ''' = 0 and running downward.
    ''' </summary>
    Public Sub ExportArranged()
        Dim DraftingOpt As DrawingOptions = m_application.DrawingOptions
        ' This sets the application-wide default drawing file type, not only this drawing's type,
        ' and the setting remains after the method returns.
        DraftingOpt.DefaultDrawingFileType = DefaultDrawingFileTypeEnum.kDWGDefaultDrawingFileType
        Dim DraftTemplate As String = m_application.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject, SystemOfMeasureEnum.kDefaultSystemOfMeasure, DraftingStandardEnum.kISO_DraftingStandard, "{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}")
        Dim DraftDoc As Object = m_application.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, DraftTemplate, True)
        Dim Sheet1 As Sheet = DraftDoc.ActiveSheet

        ' RunningX and RunningY stay 0 throughout. lastHeight holds the total height of the views
        ' placed so far, so each new view is first centred at (0, -lastHeight) and then shifted.
        Dim RunningX As Double = 0
        Dim RunningY As Double = 0
        Dim IncY As Integer = 0
        Dim lastHeight As Double = 0
        For Each Part In oDictDefs
            Dim oDoc As PartDocument = Part.Key.Document
            IncY += 1
            Dim oNameValueMap As Inventor.NameValueMap
            oNameValueMap = m_application.TransientObjects.CreateNameValueMap
            ' A False value for the folded model makes the base view show the sheet-metal flat
            ' pattern.
            oNameValueMap.Add("SheetMetalFoldedModel", False)

            Dim BaseViewPos As Point2d = m_application.TransientGeometry.CreatePoint2d(RunningX, RunningY - lastHeight)
            Dim BaseView As DrawingView = Sheet1.DrawingViews.AddBaseView(oDoc, BaseViewPos, 1, ViewOrientationTypeEnum.kDefaultViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle, "", Type.Missing, oNameValueMap)

            oNameValueMap = Nothing
            BaseViewPos = Nothing
            ' Worked example: a first view 100 wide and 40 high ends up centred at (50, -20), so
            ' its top-left corner is at the origin and lastHeight becomes 40. A second view 80
            ' wide and 30 high is created at (0, -40), lastHeight becomes 70, and the two moves
            ' below bring its centre to (40, -55), so its top edge sits at -40.
            If IncY = 1 Then
                lastHeight = BaseView.Height / 2
                Dim GetPosition As Point2d = BaseView.Position
                GetPosition.X = GetPosition.X + (BaseView.Width / 2)
                GetPosition.Y = GetPosition.Y - (BaseView.Height / 2)
                BaseView.Position = GetPosition
                GetPosition = Nothing
                lastHeight = lastHeight + (BaseView.Height / 2)
            Else
                ' lastHeight grows before the moves, but the view was already placed with the old
                ' total. Shifting it down by half its height therefore puts its top edge on the
                ' previous view's bottom.
                lastHeight = lastHeight + BaseView.Height

                Dim GetPosition As Point2d = BaseView.Position
                GetPosition.Y = GetPosition.Y - (BaseView.Height / 2)
                BaseView.Position = GetPosition
                GetPosition = Nothing

                GetPosition = BaseView.Position
                GetPosition.X = GetPosition.X + (BaseView.Width / 2)
                BaseView.Position = GetPosition
                GetPosition = Nothing
            End If

        Next
    End Sub
#End Region

    ''' <summary>
    ''' Handles all three radios, so one change fires twice: once for the radio being cleared and
    ''' once for the one being set. The final ExportLocationRadioBox code comes from whichever radio
    ''' is checked at that moment: 1 for assembly, 2 for workspace, 3 for browse. The Browse button
    ''' is enabled only in browse mode.
    ''' </summary>
    Private Sub RadioBrowseLocation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBrowseLocation.CheckedChanged, RadioAssemblyLocation.CheckedChanged, RadioWorkspaceLocation.CheckedChanged
        'Setting The Export Location
        If RadioBrowseLocation.Checked = True Then
            ExportLocationRadioBox = 3
            ButtonBrowse.Enabled = True

        Else
            ButtonBrowse.Enabled = False
        End If

        If RadioWorkspaceLocation.Checked Then ExportLocationRadioBox = 2
        If RadioAssemblyLocation.Checked Then ExportLocationRadioBox = 1
    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        'Sets The Export Location
        Dim objDialog As FolderBrowserDialog = New FolderBrowserDialog
        ' The dialog opens at the current ExportLocation. On cancel, both the location and its
        ' label stay as they were.
        objDialog.SelectedPath = ExportLocation
        objDialog.Description = "Select Folder for Export..."
        If objDialog.ShowDialog() = DialogResult.OK Then
            ExportLocation = objDialog.SelectedPath
            SetExportLocationLabel()
        End If
        objDialog = Nothing
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
#End Region

#Region "Control Functions"
    ''' <summary>
    ''' Called from FormClosing. Exceptions from clearing are swallowed so that the two Inventor
    ''' flags below are still reset. Afterwards oDictDefs is empty, so any code that reads it after
    ''' Close finds no parts.
    ''' </summary>
    Private Sub ShutDown()
        Try
            PropDict.Clear()
            oDictDefs.Clear()
        Catch
        End Try
        m_application.SilentOperation = False
        m_application.UserInterfaceManager.UserInteractionDisabled = False
    End Sub
#End Region

#Region "FileName Dictionaries and Functions"
    ''' <summary>
    ''' Starts a new filename format. PropStringBuilder is shared with the in-DXF text builder, so
    ''' clearing it here also drops any unfinished text format. The combo lists PropDict's keys
    ''' sorted alphabetically, and its text is preset to "Part Number" even when that key is not
    ''' among them.
    ''' </summary>
    Private Sub ButtonBuildFilename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBuildFilename.Click
        TextBoxTextBuilder.Visible = True
        ButtonViewFilename.Enabled = False
        'Define New Clicked - Disable all controls in Save Format Groupbox 
        EnableFileNameControls(True, 0)
        PropStringBuilder.Clear()
        TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Export Filename: " & vbLf & vbLf

        ' Get list of Properties from PropDict
        Dim PropertyNames As New List(Of String)
        For Each kv As KeyValuePair(Of String, String) In PropDict
            PropertyNames.Add(kv.Key)
        Next
        PropertyNames.Sort()
        Dim PropsArray() As String = PropertyNames.ToArray
        ComboBoxFilenameProps.Items.Clear()
        ComboBoxFilenameProps.Items.AddRange(PropsArray)
        ComboBoxFilenameProps.Text = "Part Number"

        Dim dl As String() = DelimList.ToArray

        'Enable Property List
        ButtonAddProp.Visible = True
        FileNameLab1.Text = "Add Property"
        ComboBoxFilenameProps.Visible = True
    End Sub

    Private Sub ButtonAddProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddProp.Click
        ' A property is stored as a "<NamePROP>" token and free text as a "[text[" run. The Save
        ' handler turns this mix into both the stored format and the readable one. Removing the
        ' name from the list lets each property be added only once. A typed name that is not in
        ' the list is still appended, and the list is left as it is.
        PropStringBuilder.Append("<" & ComboBoxFilenameProps.Text & "PROP>")
        ComboBoxFilenameProps.Items.Remove(ComboBoxFilenameProps.Text)

        If ComboBoxFilenameProps.Items.Count = 0 Then ' All properties have been added - disable property field.
            ComboBoxFilenameProps.Enabled = False
            ButtonAddProp.Enabled = False
        Else
            ComboBoxFilenameProps.SelectedIndex = 0
        End If
        ' The preview passes the builder through RemovePROPFromFilename, strips every "[" and
        ' appends ".dxf".
        Dim strFNPreview As String = RemovePROPFromFilename(PropStringBuilder.ToString)

        TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Export Filename: " & vbLf & vbLf & Replace(strFNPreview, "[", "") & ".dxf"

        ' Only adding a property enables Save. Adding free text never does.
        ButtonSaveFileNameFormat.Enabled = True
    End Sub

    Private Sub ButtonAddFreeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddFreeText.Click
        ' Rejected input leaves the builder unchanged and marks the box red. Accepted text is
        ' wrapped in "[" on both sides, so a later Split on "[" yields it as its own piece.
        If CheckEntryFreeText(TextBoxFreeText) = True Then
            PropStringBuilder.Append("[" & TextBoxFreeText.Text & "[")
            Dim strFNPreview As String = RemovePROPFromFilename(PropStringBuilder.ToString)
            TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Export Filename: " & Replace(strFNPreview, "[", "") & ".dxf"
        End If
    End Sub

    Private Sub ButtonSaveFileNameFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveFileNameFormat.Click
        ' Worked example: the builder "<Part NumberPROP>[-[<RevPROP>" gives the readable form
        ' "{Part NumberPROP}-{RevPROP}". It also gives ExportFileFormat "[Part
        ' NumberPROP[-[RevPROP[", because "<" and ">" both become "[" and the doubled "[[" at each
        ' join collapses to one. Splitting that on "[" yields "", "Part NumberPROP", "-",
        ' "RevPROP", "".
        Dim strFNRemoveDelim As String = Replace(PropStringBuilder.ToString(), "[", "")
        Dim strReadableName As String = Replace(strFNRemoveDelim, "<", "{")
        ExportFileFormatReadable = Replace(strReadableName, ">", "}")
        Dim StrFilenameFormat As String = Replace(Replace(PropStringBuilder.ToString, "<", "["), ">", "[")
        ExportFileFormat = Replace(StrFilenameFormat, "[[", "[")

        Dim TestFormat As String = strFNRemoveDelim
        ' The message version removes every "PROP", including any inside free text, and keeps the
        ' angle brackets, e.g. "<Part Number>-<Rev>.dxf". Those "<" characters are where
        ' WrapString may break the line.
        TestFormat = Replace(TestFormat, "PROP", "")
        If TestFormat.Length > WrapLength Then TestFormat = WrapString(TestFormat)
        MsgBox("You have saved the DXF File naming format as follows:" & vbLf & vbLf & TestFormat & ".dxf" & vbLf & vbLf & "If this is not correct, please re-enter using 'Define New' button...", MsgBoxStyle.Information, Title.Replace("_", " "))

        'Enable all controls in Save Format Groupbox 
        EnableFileNameControls(False, 999)
        TextBoxTextBuilder.Visible = False
        ButtonSaveFileNameFormat.Enabled = False
        ButtonViewFilename.Enabled = True
        SetExportLocationLabel()
    End Sub

    ''' <summary>
    ''' Inserts at most one line break, placed before the 7th, 6th, 5th or 4th "&lt;". The positions
    ''' are tried in that order, and the first whose index lies strictly between WrapLength - 20 and
    ''' WrapLength is used. Otherwise the input comes back unchanged, as does any text without
    ''' "&lt;". Example with WrapLength 60: a 7th "&lt;" at index 70 is skipped and a 6th at 48 is
    ''' used. A missing occurrence (-1) fails the lower bound whenever WrapLength is at least 19.
    ''' </summary>
    Public Function WrapString(ByVal InputText As String) As String
        Dim WrapPosition As Integer = 0
        WrapString = InputText
        For ix As Integer = 7 To 4 Step -1
            WrapPosition = GetNthIndex(InputText, "<", ix)
            If WrapPosition < InputText.Length AndAlso WrapPosition < WrapLength AndAlso WrapPosition > (WrapLength - 20) Then
                WrapString = InputText.Insert(WrapPosition, vbLf)
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' n counts from 1, and the result is a zero-based index. The function returns -1 when s holds
    ''' fewer than n matches or when n is below 1. t is compared with one character at a time, so
    ''' only a one-character t can ever match.
    ''' </summary>
    Public Function GetNthIndex(ByVal s As String, ByVal t As String, ByVal n As Integer) As Integer
        Dim count As Integer = 0
        For i As Integer = 0 To s.Length - 1
            If s(i).ToString = t Then
                count += 1
                If count = n Then
                    Return i
                End If
            End If
        Next
        Return -1
    End Function
#End Region

#Region "Free Text Boxes"
    Private Sub HighlightText1(ByRef Sender As System.Windows.Forms.TextBox)
        ' Only the placeholder or the error message is selected, so typing replaces it. This also
        ' clears the red background set by CheckEntryFreeText.
        If Sender.Text = "Enter Text Here..." OrElse Sender.Text = "Please Enter!" Then
            ' Select gives the box focus before the selection range is set on it.
            Sender.Select()
            Sender.SelectionStart = 0
            Sender.SelectionLength = Sender.Text.Length
            Sender.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub

    Private Sub TextBoxFreeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFreeText.Click
        HighlightText1(sender)
    End Sub

    ''' <summary>
    ''' Text made only of spaces passes. On failure the box turns red and shows "Please Enter!",
    ''' which HighlightText1 selects on the next click so that typing replaces it.
    ''' </summary>
    Private Function CheckEntryFreeText(ByRef Sender As System.Windows.Forms.TextBox) As Boolean
        If Sender.Text = "Enter Text Here..." OrElse Sender.Text.Length = 0 OrElse Sender.Text = "Please Enter!" Then
            Sender.BackColor = System.Drawing.Color.IndianRed
            Sender.Text = "Please Enter!"
            Return False
        End If
        Return True
    End Function
#End Region

#Region "OLD DXF Naming"
    Private Sub ButtonViewFilename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewFilename.Click

        Try
            ' The stored readable field is overwritten with RemovePROPFromFilename's result, so
            ' the removal is applied again on each later view.
            ExportFileFormatReadable = RemovePROPFromFilename(ExportFileFormatReadable)
            Dim FilenameReadable As String
            FilenameReadable = MakeFileFormatReadable(ExportFileFormatReadable)
            If FilenameReadable.Length > WrapLength Then
                FilenameReadable = WrapString(FilenameReadable)
            End If

            ' The pieces split on "[" go to GetAllFNInfo together with the first oDictDefs entry,
            ' which produces the sample name shown for the first part.
            Dim ExportDelimList As List(Of String) = Split(ExportFileFormat, "[").ToList

            'Create New Dictionary of Delimiters
            DelimDict.Clear()
            For Each strDelim In DelimList
                DelimDict.Add(strDelim, 0)
            Next

            Dim FNText As String = GetAllFNInfo(ExportDelimList, oDictDefs.First.Value, DelimDict)
            If FNText.Length > WrapLength Then
                FNText = WrapString(FNText)
            End If
            MsgBox("The current saved format for DXF file naming is as follows:" & vbLf & vbLf & FilenameReadable & ".dxf" & vbLf & vbLf & "Using this format, the first exported file will be named as follows:" & vbLf & vbLf & FNText & ".dxf", MsgBoxStyle.Information, Title.Replace("_", " "))
        Catch
            ' Any exception in the block ends here, not only a format that was never set. For
            ' example, an empty oDictDefs makes First throw, so this message can appear even when
            ' a format exists.
            MsgBox("The current saved format for DXF file naming has not been set.", MsgBoxStyle.Information, Title.Replace("_", " "))
        End Try
    End Sub

    ''' <summary>
    ''' Turns the braces of the stored readable form back into angle brackets for display.
    ''' </summary>
    Private Function MakeFileFormatReadable(ByVal Format As String) As String
        Dim FileNewReadable As String = Replace(Format, "{", "<")
        MakeFileFormatReadable = Replace(FileNewReadable, "}", ">")
    End Function

    ''' <summary>
    ''' Cancel leaves the saved formats and PropStringBuilder untouched. The next Define New clears
    ''' the builder.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelFileName.Click
        'Cancel clicked - Enable all controls in Save Format Groupbox
        EnableFileNameControls(False, 999)
        TextBoxTextBuilder.Visible = False
        ButtonViewFilename.Enabled = True
        ButtonSaveFileNameFormat.Enabled = False
        SetExportLocationLabel()
    End Sub
#End Region

#Region "Context Menu"
    ''' <summary>
    ''' e.RowIndex is -1 for a header click. Rows(-1) then throws and the exception is swallowed, so
    ''' a right-click on the header leaves no row selected and the context menu's Opening handler
    ''' cancels the menu.
    ''' </summary>
    Private Sub DGV_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDown
        'Select cell on right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            For Each row As DataGridViewRow In DGV.SelectedRows
                row.Selected = False
            Next
            Try
                DGV.Rows(e.RowIndex).Selected = True
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Only rows already in SelectedRows are visited, so the flag is set whenever any row is
    ''' selected.
    ''' </summary>
    Private Sub ContextMenuFailedParts_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuFailedParts.Opening
        'Make sure on right-click that a cell is actually selected
        Dim AtLeastOne As Boolean = False
        For Each row As DataGridViewRow In DGV.SelectedRows
            If row.Selected = True Then AtLeastOne = True
        Next
        If AtLeastOne = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' The menu opens only when a row is selected, so SelectedRows(0) exists here. Unlike
    ''' OpenAllFailed there is no Exit For, so every part whose file name matches the row is opened.
    ''' </summary>
    Private Sub OpenPart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenPart.Click
        'Close silent so Inventor actually opens!
        Visible = False
        ' Get the PartName from the selected row
        Dim FileNameDGV As String = DGV.SelectedRows(0).Cells("Filename").Value
        For Each Part In oDictDefs
            Dim PartFileName As String = Part.Key.Document.FullFileName
            If IO.Path.GetFileName(PartFileName) = FileNameDGV Then
                m_application.Documents.Open(PartFileName, True)
            End If
        Next

        Close()
        Me.Dispose()
    End Sub

#End Region
#Region "Layers"
    ''' <summary>
    ''' Copies the four layers' visibility, color, line type and name, 16 values in all, into the
    ''' dialog, and copies them back afterwards. Any dialog result other than Cancel keeps the
    ''' edited values. The dialog is disposed in either case.
    ''' </summary>
    Private Sub ButtonLayerSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLayerSettings.Click
        Dim Layers As New LayerSettings(Title, Me)

        Layers.OuterProfileVisibility = OuterProfileVisibility
        Layers.InnerProfileVisibility = InnerProfileVisibility
        Layers.BendUpVisibility = BendUpVisibility
        Layers.BendDownVisibility = BendDownVisibility
        Layers.OuterProfileColor = OuterProfileColor
        Layers.InnerProfileColor = InnerProfileColor
        Layers.BendUpColor = BendUpColor
        Layers.BendDownColor = BendDownColor
        Layers.OuterProfileLineType = OuterProfileLineType
        Layers.InnerProfileLineType = InnerProfileLineType
        Layers.BendUpLineType = BendUpLineType
        Layers.BendDownLineType = BendDownLineType
        Layers.OuterProfileName = OuterProfileName
        Layers.InnerProfileName = InnerProfileName
        Layers.BendUpName = BendUpName
        Layers.BendDownName = BendDownName

        If Layers.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            ' If Cancel clicked, remain with old properties
            OuterProfileVisibility = Layers.OuterProfileVisibility
            InnerProfileVisibility = Layers.InnerProfileVisibility
            BendUpVisibility = Layers.BendUpVisibility
            BendDownVisibility = Layers.BendDownVisibility
            OuterProfileColor = Layers.OuterProfileColor
            InnerProfileColor = Layers.InnerProfileColor
            BendUpColor = Layers.BendUpColor
            BendDownColor = Layers.BendDownColor
            OuterProfileLineType = Layers.OuterProfileLineType
            InnerProfileLineType = Layers.InnerProfileLineType
            BendUpLineType = Layers.BendUpLineType
            BendDownLineType = Layers.BendDownLineType
            OuterProfileName = Layers.OuterProfileName
            InnerProfileName = Layers.InnerProfileName
            BendUpName = Layers.BendUpName
            BendDownName = Layers.BendDownName
        End If
        Layers.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Close calls in this file and the window's own close all pass through here.
    ''' </summary>
    Private Sub ExportControls_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ShutDown()
    End Sub

#Region "Controls - Include Text Inside DXF"
    ''' <summary>
    ''' Works like ButtonViewFilename_Click but uses the in-DXF text format fields, and any
    ''' exception in the block shows the "not set" message.
    ''' </summary>
    Private Sub ButtonViewDXFText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewDXFText.Click
        Try
            ExportFormatReadableDXFText = RemovePROPFromFilename(ExportFormatReadableDXFText)
            Dim TextReadable As String
            TextReadable = MakeFileFormatReadable(ExportFormatReadableDXFText)
            If TextReadable.Length > WrapLength Then
                TextReadable = WrapString(TextReadable)
            End If

            Dim ExportDelimList As List(Of String) = Split(ExportFormatDXFText, "[").ToList

            'Create New Dictionary of Delimiters
            DelimDict.Clear()
            For Each strDelim In DelimList
                DelimDict.Add(strDelim, 0)
            Next

            Dim TextText As String = GetAllFNInfo(ExportDelimList, oDictDefs.First.Value, DelimDict)
            ' The newline marker is removed from the sample so it displays as one run of text.
            TextText = TextText.Replace(DXFNewLineEntry, "")
            If TextText.Length > WrapLength Then
                TextText = WrapString(TextText)
            End If
            MsgBox("The current saved format for the text to be added inside the DXF file is:" & vbLf & vbLf & TextReadable & vbLf & vbLf & "Using this format, the text added inside the first exported file will be:" & vbLf & vbLf & TextText, MsgBoxStyle.Information, Title.Replace("_", " ") & " - Text Inside DXF Format")
        Catch
            MsgBox("The current saved format for the text to be added inside the DXF file has not been set.", MsgBoxStyle.Information, Title.Replace("_", " ") & " - Text Inside DXF Format")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the PropStringBuilder shared with the filename builder, which discards any unfinished
    ''' filename format.
    ''' </summary>
    Private Sub ButtonBuildDXFText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBuildDXFText.Click
        TextBoxTextBuilder.Visible = True
        'Define New Clicked - Disable all controls in Save Format Groupbox 
        EnableDXFTextControls(True, 1)
        ButtonViewDXFText.Enabled = False
        PropStringBuilder.Clear()
        TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Text to Add Inside DXF: " & vbCrLf & vbCrLf

        ' Get list of Properties from PropDict
        Dim PropertyNames As New List(Of String)
        For Each kv As KeyValuePair(Of String, String) In PropDict
            PropertyNames.Add(kv.Key)
        Next
        PropertyNames.Sort()
        Dim PropsArray() As String = PropertyNames.ToArray
        ComboBoxDXFTextProps.Items.Clear()
        ComboBoxDXFTextProps.Items.AddRange(PropsArray)
        ComboBoxDXFTextProps.Text = "Part Number"

        Dim dl As String() = DelimList.ToArray
    End Sub

    Private Sub ButtonAddPropDXFText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddPropDXFText.Click
        Dim TextDescription As String = ComboBoxDXFTextProps.Text & ": "
        ' Each property is preceded by a free-text label "Name: ". For example, adding Part Number
        ' appends "[Part Number: [<Part NumberPROP>", which the saved format splits into the
        ' pieces "Part Number: " and "Part NumberPROP".
        PropStringBuilder.Append("[" & TextDescription & "[")
        PropStringBuilder.Append("<" & ComboBoxDXFTextProps.Text & "PROP>")
        ComboBoxDXFTextProps.Items.Remove(ComboBoxDXFTextProps.Text)

        If ComboBoxDXFTextProps.Items.Count = 0 Then ' All properties have been added - disable property field.
            ComboBoxDXFTextProps.Enabled = False
            ButtonAddPropDXFText.Enabled = False
        Else
            ComboBoxDXFTextProps.SelectedIndex = 0
        End If
        Dim strFNPreview As String = RemovePROPFromFilename(PropStringBuilder.ToString)
        strFNPreview = strFNPreview.Replace(DXFNewLineEntry, "")

        TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Text to Add Inside DXF: " & vbCrLf & vbCrLf & Replace(strFNPreview, "[", "")

        ButtonSaveDXFTextFormat.Enabled = True
    End Sub

    Private Sub ButtonSaveDXFTextFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveDXFTextFormat.Click
        Dim strFNRemoveDelim As String = Replace(PropStringBuilder.ToString(), "[", "")
        ' The marker is removed only from the readable form and the message. ExportFormatDXFText
        ' is built from the untouched builder, so it keeps the marker.
        strFNRemoveDelim = strFNRemoveDelim.Replace(DXFNewLineEntry, "")

        Dim strReadableName As String = Replace(strFNRemoveDelim, "<", "{")
        ExportFormatReadableDXFText = Replace(strReadableName, ">", "}")
        Dim StrFilenameFormat As String = Replace(Replace(PropStringBuilder.ToString, "<", "["), ">", "[")
        ExportFormatDXFText = Replace(StrFilenameFormat, "[[", "[")

        Dim TestFormat As String = strFNRemoveDelim
        TestFormat = Replace(TestFormat, "PROP", "")
        If TestFormat.Length > WrapLength Then TestFormat = WrapString(TestFormat)
        MsgBox("You have saved the DXF included text format as follows:" & vbLf & vbLf & TestFormat & vbLf & vbLf & "If this is not correct, please re-enter using 'Define New' button...", MsgBoxStyle.Information, Title.Replace("_", " "))

        EnableDXFTextControls(False, 999)
        TextBoxTextBuilder.Visible = False

        ButtonSaveDXFTextFormat.Enabled = False
        ButtonViewDXFText.Enabled = True
        ' This also re-enables Define New, which the filename Save handler does not touch.
        ButtonBuildDXFText.Enabled = True
        SetExportLocationLabel()
    End Sub


    Private Sub ButtonCancelDXFText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelDXFText.Click
        'Cancel clicked - Enable all controls in Save Format Groupbox
        EnableDXFTextControls(False, 999)
        ButtonViewDXFText.Enabled = True
        TextBoxTextBuilder.Visible = False
        ButtonBuildDXFText.Enabled = True
        ButtonSaveDXFTextFormat.Enabled = False
        SetExportLocationLabel()
    End Sub


    Private Sub TextBoxFreeTextDXFText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFreeTextDXFText.Click
        HighlightText1(sender)
    End Sub

    Private Sub CheckBoxAddDXFText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAddDXFText.CheckedChanged
        ' Before Initialized, toggling only changes which controls are enabled. AddTextInsideDXF
        ' and the Save button change only after initialization. sender is read late-bound.
        If Initialized Then
            AddTextInsideDXF = sender.checked
            ButtonSaveDXFTextFormat.Enabled = True
        End If
        If sender.Checked Then
            ButtonBuildDXFText.Enabled = True
            ButtonViewDXFText.Enabled = True
            ComboBoxDXFTextLocation.Enabled = True
            GroupBoxDXFTextSize.Enabled = True
            LabelDXFTextLocation.Enabled = True
        Else
            ' Unchecking disables the builder controls through EnableDXFTextControls, along with
            ' the location and size controls.
            EnableDXFTextControls(False, 999)
            GroupBoxDXFTextSize.Enabled = False
            ComboBoxDXFTextLocation.Enabled = False
            LabelDXFTextLocation.Enabled = False
            ComboBoxDXFTextLocation.Enabled = False
        End If
    End Sub

    Public Sub WriteDictOfOptionsToGlobals(ByVal DictOfOptions As Dictionary(Of String, String))

    End Sub

#End Region


#Region "Export Location Controls"
    ''' <summary>
    ''' Runs alongside the CheckedChanged handler: this one sets the folder, the other sets the
    ''' location code. After initialization, ExportLocation becomes the folder of Inventor's active
    ''' edit document.
    ''' </summary>
    Private Sub RadioAssemblyLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAssemblyLocation.Click
        'This force's assembly foldername if clicked during export.
        If Initialized Then
            If RadioAssemblyLocation.Checked Then
                ExportLocation = IO.Path.GetDirectoryName(m_application.ActiveEditDocument.FullFileName)
                SetExportLocationLabel()
            End If
        End If
    End Sub

    Private Sub RadioWorkspaceLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioWorkspaceLocation.Click
        'This force's workspace root if clicked during export.
        If Initialized Then
            If RadioWorkspaceLocation.Checked Then
                ' Uses the workspace path of Inventor's active design project.
                ExportLocation = m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath
                SetExportLocationLabel()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting Browse leaves ExportLocation as it was. Only the label shows N/A until a folder is
    ''' picked, and the browse dialog still opens at the previous location.
    ''' </summary>
    Private Sub RadioBrowseLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBrowseLocation.Click
        'This remove's export location if browse selected during export.
        If Initialized = True Then
            If RadioBrowseLocation.Checked Then
                SetNoExportLocation()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the label changes. ExportLocation keeps its value.
    ''' </summary>
    Sub SetNoExportLocation()
        LabelMainInfo.Text = "Current Export Folder: N/A"
        LabelMainInfo.ForeColor = System.Drawing.Color.DarkRed
    End Sub
#End Region


#Region "Performance Enhancement"
    ''' <summary>
    ''' Turns off user interaction and screen updates, then starts a global transaction on oDoc. If
    ''' starting throws, the current transaction is ended and the start is retried once. A second
    ''' failure reaches the caller with both UI settings still off. The returned transaction is
    ''' meant for PerformanceFinish.
    ''' </summary>
    Public Function PerformanceStart(ByRef oDoc As PartDocument) As Transaction
        m_application.UserInterfaceManager.UserInteractionDisabled = True
        m_application.ScreenUpdating = False
        Dim oTransMain As Transaction = Nothing
        Try
            oTransMain = m_application.TransactionManager.StartGlobalTransaction(oDoc, "ScrollBuilder")
        Catch
            m_application.TransactionManager.CurrentTransaction.End()
            oTransMain = m_application.TransactionManager.StartGlobalTransaction(oDoc, "ScrollBuilder")
        End Try
        PerformanceStart = oTransMain
    End Function

    ''' <summary>
    ''' Ends the transaction PerformanceStart began and lets go of it, so a second call does nothing.
    ''' </summary>
    Public Sub PerformanceFinish(ByRef oTransMain As Transaction)
        If oTransMain IsNot Nothing Then
            oTransMain.End()
            oTransMain = Nothing
        End If
        ' Screen updating is restored even when no transaction was passed in.
        ' UserInteractionDisabled is not reset here; ShutDown resets it when the form closes.
        m_application.ScreenUpdating = True
    End Sub
#End Region

End Class
