' Reads X, Y and Z coordinates from the first worksheet of an Excel workbook and creates or moves
' fixed work points in the active Inventor part, optionally deleting points with no matching row.
' Text-box handlers validate the start cell and name columns and mark errors by turning labels
' dark red; ButtonOK_Click refuses to run while CheckAllEntriesOK finds such a label. A run
' snapshots the model's points, reads the sheet through a hidden Excel into name-keyed records,
' then applies them inside transactions from PerformanceStart and PerformanceFinish. The Excel
' process it starts is tracked in OurProcessID and killed at the end or by Finish.
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions


Public Class ExcelLinkForm
    Public Shared Title As String = "Create/Update Workpoints from Excel"
    ''' <summary>
    ''' When True, the Excel instance used for reading is visible and ButtonOK_Click skips every
    ''' PerformanceStart and PerformanceFinish call, so its edits run outside transactions.
    ''' </summary>
    Public Shared TestMode As Boolean = False

    Public Shared AppName As String = "Fenravia_Inventor_Toolkit"
    Public Shared AppCompanyName As String = "Fenravia"
    Public Shared InstallTitle As String = AppName
    Public Shared InstallLoc As String = "C:\ProgramData\Autodesk\ApplicationPlugins\" & InstallTitle & "\"

    ''' <summary>
    ''' Shared, so each new form replaces it, and the shared helpers Finish, PerformanceStart and
    ''' PerformanceFinish act on whichever application the most recent form received.
    ''' </summary>
    Public Shared ThisApplication As Inventor.Application
    ''' <summary>
    ''' Cleared at the start of Load and set at its end; the browse and text-changed handlers do
    ''' nothing while it is False, so no validation runs before setup is complete.
    ''' </summary>
    Public Shared Initialized As Boolean = False
    Public Shared toolTip1 As ToolTip
    ''' <summary>
    ''' Holds, as a string, the process ID of the Excel instance this form started for reading, or
    ''' "None" when no new Excel process was seen; ButtonOK_Click kills a process only when the
    ''' value is not "None".
    ''' </summary>
    Public OurProcessID As String = "None"

    ''' <summary>
    ''' Full path of the chosen workbook, set by Button1_Click whenever the browse dialog returns a
    ''' name; ButtonOK_Click checks again that the file exists before opening it.
    ''' </summary>
    Public Shared ImportSpreadsheet As String
    ''' <summary>
    ''' Updated on each text change that passes CheckExcelCellTextBoxEntry.
    ''' </summary>
    Public Shared XYZStartCell As String
    Public Shared NameColumns As List(Of String)

    ''' <summary>
    ''' The command object that created the form, used by PictureBox1_Click to show help.
    ''' </summary>
    Private sendercommand As ExcelLinkCommand

    ''' <summary>
    ''' Stores the application and the command before InitializeComponent so the event handlers can
    ''' reach them.
    ''' </summary>
    Sub New(App As Inventor.Application, excellinkcmd As ExcelLinkCommand)
        ThisApplication = App
        sendercommand = excellinkcmd
        ' InitializeComponent() is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after InitializeComponent().

    End Sub

    Private Sub WorkPointsfromExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim FN As String
        FN = ThisApplication.ActiveEditDocument.FullFileName
        ' The active document needs both a path and a save count; comparing the numeric counter
        ' with Nothing compares it with zero, so a document that has a name but was never saved is
        ' also refused.
        If String.IsNullOrEmpty(FN) OrElse ThisApplication.ActiveEditDocument.FileSaveCounter = Nothing Then
            MsgBox("This file has not yet been saved and doesn't exist on disk! - please save it first",
                   MsgBoxStyle.Information, Title.Replace("_", " "))
            ' Closing and disposing, then leaving at once, keeps the rest of the setup from
            ' running on a form that is already gone.
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If

        Initialized = False
        Dim ShellWindow As Inventor.View
        Dim iTop As Long
        Dim iLeft As Long
        Dim iWidth As Long
        Dim iHeight As Long

        ShellWindow = ThisApplication.ActiveView

        ' GetWindowExtents fills the four variables by reference with the position and size of the
        ' Inventor view.
        ShellWindow.GetWindowExtents(iTop, iLeft, iWidth, iHeight)

        ' Centres the form over the view: a view at left 100 with width 1000 and a form 400 wide
        ' give a left edge of 100 + 500 - 200 = 400.
        Me.Left = iLeft + (iWidth / 2) - (Me.Width / 2)
        Me.Top = iTop + (iHeight / 2) - (Me.Height / 2)
        toolTip1 = New ToolTip()

        ' Tips stay up for 8 seconds, appear with no delay and show even when the form is not the
        ' active window.
        toolTip1.AutoPopDelay = 8000
        toolTip1.InitialDelay = 0
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True

        toolTip1.SetToolTip(PictureBoxAdd, "Missing workpoints will be added from the Excel spreadsheet, " &
                            vbLf & "Existing workpoints will have their positions updated from the spreadsheet," & vbLf &
                            "Points existing in the model that do not exist in the spreadsheet will NOT be deleted.")

        toolTip1.SetToolTip(PictureBoxMatch, "Missing workpoints will be added from the Excel spreadsheet, " &
                            vbLf & "Existing workpoints will have their positions updated from the spreadsheet, " & vbLf &
                            "Tool will attempt to delete existing points in the model that do not exist in the spreadsheet.")

        toolTip1.SetToolTip(PictureBoxNameColumns,
                            "Please enter the column numbers in the spreadsheet that you wish to use for the workpoint naming." & vbLf &
                            "These will be concatenated together to create the workpoint name." & vbLf &
                            "Note please enter as single digit numbers separated by commas - e.g. '2,3' or '1,4'" & vbLf & vbLf &
                             "Please note that where the values from these column(s) do not form a unique name (when concatenated) " &
                             "the name will be suffixed - e.g. with '-1' , '-2', '-3' etc...")

        toolTip1.SetToolTip(PictureBoxStartCellForXYZ,
                            "Please enter the Excel start cell for the XYZ coordinates in the format 'E5' or 'C4'" & vbLf &
                            "Note the X, Y and Z values should be in 'row' format.")

        ' Opening, running and the format group stay disabled until Button1_Click finds an
        ' existing spreadsheet.
        ButtonOpenSpreadsheet.Enabled = False
        ButtonOK.Enabled = False
        GroupBoxExcelFormat.Enabled = False
        ' Match mode, which also deletes model points not listed in the sheet, is the default.
        RadioButtonMatchExcel.Checked = True

        Initialized = True

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Disables the clicked button so the import cannot start twice; every early exit below
        ' enables it again, and the successful path enables ButtonOK at the end.
        sender.Enabled = False
        Dim UpdatedCounter As Integer = 0
        Dim CreatedCounter As Integer = 0
        Dim UnchangedCounter As Integer = 0
        Dim DeletedCounter As Integer = 0
        ' Scales sheet values from the document's length units to centimetres, the unit Inventor's
        ' API uses for lengths: millimetres are multiplied by 0.1 and inches by 2.54, and any
        ' other unit keeps the factor 1.
        Dim InventorUnitsMultiplier As Decimal = 1

        ' Empty fields are marked red here because CheckAllEntriesOK reads only label colours.
        If TextBoxStartCellForXYZ.Text = "" Then
            LabelStartCellForXYZ.ForeColor = Color.DarkRed
        End If
        If TextBoxNameColumns.Text = "" Then
            LabelNameColumns.ForeColor = Color.DarkRed
        End If

        If (Not CheckAllEntriesOK()) Then
            MsgBox("Please correct the entries in red before continuing...", MsgBoxStyle.OkOnly, Title)
            sender.Enabled = True
            Exit Sub
        End If

        If Not (DoesSpreadsheetExist(ImportSpreadsheet)) Then
            MsgBox("Please select Excel spreadsheet to import.", MsgBoxStyle.OkOnly, Title)
            sender.Enabled = True
            Exit Sub
        End If

        Dim NameColumnsList As New List(Of Integer)

        ' Each character other than a comma becomes one column number through Val, so "2,3" gives
        ' columns 2 and 3 in that order, which is also the order their values are joined in the
        ' point name.
        For Each chara In TextBoxNameColumns.Text
            If Not CStr(chara) = "," Then
                If Not NameColumnsList.Contains(Val(chara)) Then
                    NameColumnsList.Add(Val(chara))
                Else
                    MsgBox("Error - duplicate column numbers found for the workpoint naming. Please enter column numbers you wish " &
                                  "to use for the workpoint naming as single digit numbers separated by commas - e.g. '2,3' or '1,4'",
                                  MsgBoxStyle.Information,
                                  Title)
                    sender.Enabled = True
                    Exit Sub
                End If
            End If
        Next

        Dim activeDoc As Inventor.PartDocument = Nothing
        Dim itransaction As Inventor.Transaction = Nothing
        Dim oPartCompDef As Inventor.PartComponentDefinition
        Dim tg As Inventor.TransientGeometry
        Dim oCPt As Inventor.WorkPoint = Nothing

        Try
            ' Assigning to a PartDocument variable throws for any other document type, which is
            ' how non-part documents are refused.
            activeDoc = ThisApplication.ActiveEditDocument
        Catch
            MsgBox("This tool can only be used in a part file!", MsgBoxStyle.Information, Title)
            sender.Enabled = True
            Exit Sub
        End Try

        Select Case activeDoc.UnitsOfMeasure.LengthUnits
            Case Inventor.UnitsTypeEnum.kMillimeterLengthUnits
                InventorUnitsMultiplier = 0.1D
            Case Inventor.UnitsTypeEnum.kCentimeterLengthUnits
                InventorUnitsMultiplier = 1
            Case Inventor.UnitsTypeEnum.kInchLengthUnits
                InventorUnitsMultiplier = 2.54D
        End Select

        itransaction = Nothing

        oPartCompDef = activeDoc.ComponentDefinition
        Dim oWorkpts As Inventor.WorkPoints = oPartCompDef.WorkPoints
        tg = ThisApplication.TransientGeometry

        oCPt = Nothing

        Dim GivenToNothing As New Dictionary(Of Inventor.WorkPoint, Byte)

        ThisApplication.StatusBarText = "Capturing existing points in model.."

        ' PerformanceStart also disables user interaction; the snapshot changes nothing in the
        ' model, so its transaction is ended without a forced refresh.
        If TestMode = False Then itransaction = PerformanceStart(activeDoc, Title)

        ' Existing work points keyed by name. Each entry keeps the WorkPoint, its location string
        ' and a Processed flag that the apply loop sets when a sheet record has the same name; the
        ' deletion pass removes the points whose flag stayed False.
        Dim ModelPoints As New Dictionary(Of String, Dictionary(Of String, Object))

        Dim PartWorkpoints As Inventor.WorkPoints = oPartCompDef.WorkPoints

        Dim ObjectName As String
        Dim Loc As String
        Dim PointLoc As String
        Dim XCord As String
        Dim YCord As String
        Dim ZCord As String
        Dim ModelPoint As Dictionary(Of String, Object)

        For Each oCPt In PartWorkpoints
            ObjectName = oCPt.Name
            ' Coordinates are in centimetres and truncated to one decimal, then joined as
            ' "X-1.2Y-3.4Z-5.6", the layout the Excel loop also builds, so equal strings mean the
            ' point has not moved at that precision.
            XCord = TruncateDoubletoDecimals(oCPt.Point.X, 1).ToString
            YCord = TruncateDoubletoDecimals(oCPt.Point.Y, 1).ToString
            ZCord = TruncateDoubletoDecimals(oCPt.Point.Z, 1).ToString
            PointLoc = "X-" & XCord & "Y-" & YCord & "Z-" & ZCord

            If Not ModelPoints.ContainsKey(ObjectName) Then
                ModelPoint = New Dictionary(Of String, Object) From {
                        {"Point", oCPt},
                        {"Loc", PointLoc},
                        {"Processed", False}
                        }
                ModelPoints.Add(ObjectName, ModelPoint)
            Else
                MsgBox("Unexpected error - we appear to have two workpoints existing with identical names!",
                       MsgBoxStyle.OkOnly, Title)
                sender.Enabled = True
                Exit Sub
            End If
        Next

        If TestMode = False Then Call PerformanceFinish(itransaction, False)

        ThisApplication.StatusBarText = "Capturing points from Excel.."

        ' Interaction stays disabled while Excel is read; each failure path below gives it back,
        ' either directly or through Finish.
        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True

        Dim xlNewPoints As New Dictionary(Of String, Dictionary(Of String, Object))
        Dim ExcelProcesses As New Dictionary(Of String, Byte)
        Try
            ' Process IDs of the Excel instances already running, taken before a new instance
            ' starts so that the new one can be told apart afterwards.
            ExcelProcesses = GetExcelProcesses()
        Catch
            MsgBox("Error encountered - couldn't access Excel application." & vbLf & vbLf &
                   "Please contact developer @ Fenravia.", MsgBoxStyle.Information, Title)
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            sender.Enabled = True
            Exit Sub
        End Try

        Dim ExcelApp As Excel.Application
        Dim theWorkBooks As Excel.Workbook
        Dim theAfterExcelProcesses As Dictionary(Of String, Byte)

        Try
            ' A separate Excel instance does the reading; it stays hidden unless TestMode is set,
            ' and alerts are off so opening the workbook does not wait on a dialog.
            ExcelApp = New Excel.Application
            ExcelApp.Visible = TestMode
            ExcelApp.DisplayAlerts = False
            theWorkBooks = Nothing

            Try
                theWorkBooks = ExcelApp.Workbooks.Open(ImportSpreadsheet)
            Catch
                ' The process ID has not been recorded yet at this point, so Excel is quit
                ' directly and the form closes.
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                Try
                    ExcelApp.Quit()
                Catch
                End Try
                MsgBox("Unable to open Excel spreadsheet: " & ImportSpreadsheet & " - please check that this spreadsheet can be opened manually.",
                       MsgBoxStyle.OkOnly, Title)
                sender.Enabled = True
                Me.Close()
                Me.Dispose()
                Exit Sub
            End Try

            theAfterExcelProcesses = GetExcelProcesses()

            ' The first process ID missing from the earlier snapshot is taken as this form's
            ' Excel; if there is none, OurProcessID keeps "None" and no process is killed later.
            For Each itm In theAfterExcelProcesses
                If Not ExcelProcesses.ContainsKey(itm.Key) Then
                    OurProcessID = itm.Key
                    Exit For
                End If
            Next

            Dim sheet1 As Excel.Worksheet = theWorkBooks.Worksheets(1)
            Dim RowNum As Integer = 0
            Dim ColNum As Integer = 0
            Dim MaxRowNum As Integer = 0
            Dim MaxColNum As Integer = 0
            ' The column comes from the first character and the row from the last, so "E5" gives
            ' column 5 and row 5.
            Dim StartColNumber As Integer = GetExcelColNum(TextBoxStartCellForXYZ.Text.First.ToString)
            Dim StartRowNumber As Integer = CInt(TextBoxStartCellForXYZ.Text.Last.ToString)

            Dim ExcelCellVal As String
            ' The array is read from A1 to the bottom-right cell of the used range, so its 1-based
            ' row and column numbers match sheet rows and columns.
            Dim ValuesArr(,) As Object = sheet1.Range(sheet1.Cells(1, 1), sheet1.UsedRange.Cells(sheet1.UsedRange.Rows.Count, sheet1.UsedRange.Columns.Count)).Value
            ' The upper bounds of the 1-based array are the last used row and column of the sheet.
            MaxRowNum = ValuesArr.GetUpperBound(0)
            MaxColNum = ValuesArr.GetUpperBound(1)

            ' A sheet with fewer than two used rows or two used columns is treated as empty.
            If MaxColNum < 2 OrElse MaxRowNum < 2 Then
                MsgBox("The first worksheet in the Excel spreadsheet does not appear to contain any data. Please investigate.",
                       MsgBoxStyle.OkOnly, Title)
                Finish(OurProcessID)
                sender.Enabled = True
                Exit Sub
            End If

            Dim ReachedEndOfXlData As Boolean = False

            ' Rows are read from the start row down to the last used row; reading ends earlier at
            ' the first row that has an empty coordinate.
            For RowNum = StartRowNumber To MaxRowNum

                Dim RowNamesIdentifyString As String = ""
                Dim AtLeastOneNameColumnHasValue As Boolean = False

                For Each CNns In NameColumnsList
                    ' A name column must be lower than the last used column: with six used
                    ' columns, column 5 is read and column 6 stops the import.
                    If CNns > MaxColNum - 1 Then
                        MsgBox("There does not appear to be any data in column " & CNns & " you have specified for the work point naming. Exiting - please investigate.",
                            MsgBoxStyle.OkOnly, Title)
                        Finish(OurProcessID)
                        sender.Enabled = True
                        Exit Sub
                    Else
                        ' An empty cell gives Nothing, which VB string comparison treats as equal
                        ' to "".
                        ExcelCellVal = CStr(ValuesArr(RowNum, CNns))
                        ' Each name column adds its value and a dash, and an empty column adds
                        ' only a dash: columns 2,3 holding "A" and "7" give "A-7-", trimmed below
                        ' to "A-7", while an empty column 2 gives "-7".
                        If ExcelCellVal = "" Then RowNamesIdentifyString &= "-" Else RowNamesIdentifyString &= ExcelCellVal : RowNamesIdentifyString &= "-" : AtLeastOneNameColumnHasValue = True
                    End If
                Next
                If RowNamesIdentifyString.EndsWith("-") Then RowNamesIdentifyString = RowNamesIdentifyString.Remove(RowNamesIdentifyString.Length - 1, 1)

                ' A row whose name columns are all empty stops the whole import instead of being
                ' skipped.
                If Not AtLeastOneNameColumnHasValue Then
                    ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                    MsgBox("Problem with the naming of the work point for row number " & RowNum & "." & vbLf & vbLf & "There does not appear to be any values in any of the columns " & TextBoxNameColumns.Text & " you have specified for the file naming for this row - Please investigate.", MsgBoxStyle.OkOnly, Title)
                    Finish(OurProcessID)
                    sender.Enabled = True
                    Exit Sub
                End If

                ' A numeric suffix is always added, the lowest one not yet used for that base: two
                ' rows named "A-7" become "A-7-1" and "A-7-2". Model points from earlier runs
                ' carry these suffixed names, so a repeated base name finds the same point only
                ' while the duplicate rows keep their order.
                Dim x As Integer = 1
                Do While xlNewPoints.ContainsKey(RowNamesIdentifyString & "-" & CStr(x))
                    Debug.WriteLine(RowNamesIdentifyString & "-" & CStr(x))
                    x = x + 1
                Loop
                RowNamesIdentifyString &= "-" & CStr(x)

                Dim RowDictionary As New Dictionary(Of String, Object)
                Dim AssembledName As String = ""
                Dim LocationCounter As Integer = 1

                ' X, Y and Z are read from three consecutive columns, starting at the start
                ' column.
                For ColNum = StartColNumber To StartColNumber + 2
                    If ColNum > MaxColNum Then
                        MsgBox("There does not appear to be complete XYZ data for row number " & RowNum & ". Please investigate.", MsgBoxStyle.OkOnly, Title)
                        Finish(OurProcessID)
                        sender.Enabled = True
                        Exit Sub
                    End If
                    ExcelCellVal = CStr(ValuesArr(RowNum, ColNum))
                    ' An empty coordinate cell marks the end of the data: the flag leaves the row
                    ' loop below, and the partial row is discarded.
                    If ExcelCellVal = "" Then ReachedEndOfXlData = True : Exit For

                    Try
                        ' LocationCounter picks the key, and each value is scaled to centimetres,
                        ' so 25 in a millimetre part is stored as 2.5. A value that CDbl cannot
                        ' convert stops the import.
                        Select Case LocationCounter
                            Case 1
                                RowDictionary.Add("X", CDbl(ExcelCellVal) * InventorUnitsMultiplier)
                                AssembledName = AssembledName & "X-"
                            Case 2
                                RowDictionary.Add("Y", CDbl(ExcelCellVal) * InventorUnitsMultiplier)
                                AssembledName = AssembledName & "Y-"
                            Case 3
                                RowDictionary.Add("Z", CDbl(ExcelCellVal) * InventorUnitsMultiplier)
                                AssembledName = AssembledName & "Z-"
                        End Select
                    Catch
                        MsgBox("One or more of the entries for the XYZ data is not numeric! - value is: " & ExcelCellVal & " in row: " & RowNum & " - please correct and try again.", MsgBoxStyle.OkOnly, Title)
                        Finish(OurProcessID)
                        sender.Enabled = True
                        Exit Sub
                    End Try

                    ' Uses the same truncation as the model snapshot: 12.34 mm becomes 1.234 cm,
                    ' which is 1.184 after 0.05 is subtracted and rounds to 1.2, adding "X-1.2".
                    AssembledName = AssembledName & TruncateDoubletoDecimals(CDbl(ExcelCellVal) * InventorUnitsMultiplier, 1).ToString

                    LocationCounter = LocationCounter + 1

                Next
                If ReachedEndOfXlData Then
                    Exit For
                End If
                RowDictionary.Add("Loc", AssembledName)
                If Not xlNewPoints.ContainsKey(RowNamesIdentifyString) Then
                    xlNewPoints.Add(RowNamesIdentifyString, RowDictionary)
                Else
                    ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                    MsgBox("This shouldn't be possible - we haven't managed to get a unique name for the workpoint from excel - even with a suffix...",
                        MsgBoxStyle.OkOnly, Title)
                    Finish(OurProcessID)
                    sender.Enabled = True
                    Exit Sub
                End If

            Next

        Catch
            ' Any other exception while reading the sheet ends here; Excel is killed through
            ' Finish and the form closes.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            MsgBox("Unable to read Excel data from spreadsheet: " & ImportSpreadsheet & " - " &
                   "please open spreadsheet to check data is in correct format, and consult help file for this tool if necessary.",
                   MsgBoxStyle.OkOnly, Title)
            Finish(OurProcessID)
            sender.Enabled = True
            Me.Close()
            Me.Dispose()
            Exit Sub
        End Try


        ThisApplication.StatusBarText = "Creating/editing points in model..."
        ' All creations and moves run inside one transaction named with Title.
        If TestMode = False Then itransaction = PerformanceStart(activeDoc, Title)

        Dim counter As Integer = 1
        Dim ExcelKey As String
        Dim ExcelItemDict As Dictionary(Of String, Object)
        Dim ExcelItemLoc As String

        For Each xlItm In xlNewPoints
            ThisApplication.StatusBarText = "Creating/editing points in model: " & counter & " of " & xlNewPoints.Count
            ExcelKey = xlItm.Key
            ExcelItemDict = xlItm.Value

            ' A sheet record whose name already exists in the model marks that point as processed.
            ' Equal location strings count as unchanged; otherwise SetFixed moves the point. The
            ' call is late-bound because the dictionary stores Object.
            If ModelPoints.ContainsKey(ExcelKey) Then
                ModelPoints(ExcelKey)("Processed") = True
                Dim ModelItemLoc As String = ModelPoints(ExcelKey)("Loc")

                ExcelItemLoc = ExcelItemDict("Loc")

                If ModelItemLoc = ExcelItemLoc Then
                    UnchangedCounter = UnchangedCounter + 1
                Else
                    ModelPoints(ExcelKey)("Point").SetFixed(tg.CreatePoint(ExcelItemDict("X"), ExcelItemDict("Y"),
                                                                           ExcelItemDict("Z")))
                    UpdatedCounter = UpdatedCounter + 1
                End If
            Else
                ' Names not found in the model become new fixed work points. The name is set after
                ' creation, and if Inventor refuses it the transaction is ended through
                ' PerformanceFinish and Excel is stopped before leaving.
                Dim oCptNew As Inventor.WorkPoint = PartWorkpoints.AddFixed(tg.CreatePoint(ExcelItemDict("X"), ExcelItemDict("Y"),
                                                                              ExcelItemDict("Z")), False)
                Try
                    oCptNew.Name = ExcelKey
                Catch
                    sender.Enabled = True
                    MsgBox("One of the Excel columns for work point naming contains characters that are not permitted. Failed to name a workpoint: " & ExcelKey & " - Exiting - please resolve before trying again", MsgBoxStyle.OkOnly, Title)
                    If TestMode = False Then Call PerformanceFinish(itransaction, False)
                    Finish(OurProcessID)
                    Exit Sub
                End Try

                CreatedCounter = CreatedCounter + 1
            End If
            counter = counter + 1
        Next

        ' With no deletion pass the view is refreshed now; in Match mode the refresh waits until
        ' the deletions are done.
        If TestMode = False Then
            If Not RadioButtonMatchExcel.Checked Then
                Call PerformanceFinish(itransaction, True)
            Else
                Call PerformanceFinish(itransaction, False)
            End If
        End If

        If RadioButtonMatchExcel.Checked Then

            ThisApplication.StatusBarText = "Deleting redundant points in model..."
            If TestMode = False Then itransaction = PerformanceStart(activeDoc, Title)

            Dim ModelDelObjects As Inventor.ObjectCollection = ThisApplication.TransientObjects.CreateObjectCollection

            ' Unprocessed points are gathered into one collection so DeleteObjects removes them
            ' all in a single call.
            For Each mP In ModelPoints
                If mP.Value("Processed") = False Then
                    oCPt = mP.Value("Point")
                    ' The point named "Center Point" is never collected for deletion, even when
                    ' the sheet does not list it.
                    If Not mP.Key = "Center Point" Then
                        ModelDelObjects.Add(oCPt)
                        DeletedCounter = DeletedCounter + 1
                    End If
                End If
            Next

            Try
                oPartCompDef.DeleteObjects(ModelDelObjects)
            Catch
                sender.Enabled = True
                MsgBox("Redundant 3D workpoint(s) could not be deleted. This is probably due to components being attached to them, preventing deletion.", MsgBoxStyle.OkOnly, Title)
            End Try

            If TestMode = False Then Call PerformanceFinish(itransaction, True)
        End If

        If Not OurProcessID = "None" Then
            ' The hidden Excel is ended by killing the process recorded earlier, not through Quit;
            ' the string ID converts implicitly to the integer that GetProcessById takes.
            Dim ProcessBeingKilled As Process = Process.GetProcessById(OurProcessID)
            ProcessBeingKilled.Kill()
        End If

        ButtonOK.Enabled = True

        MsgBox(CreatedCounter & " new work point(s) created." & vbLf &
               UpdatedCounter & " existing work point(s) moved." & vbLf &
               DeletedCounter & " existing work point(s) deleted." & vbLf &
               UnchangedCounter & " existing work point(s) unchanged.", MsgBoxStyle.OkOnly, "Update from Excel Results")

    End Sub

    ''' <summary>
    ''' Called on the abort paths after the workbook has opened, so the hidden Excel does not keep
    ''' running.
    ''' </summary>
    Public Shared Sub Finish(OurProcessID As String)
        ' Gives back the user input disabled while the sheet is read. If OurProcessID is "None",
        ' the ID conversion or process lookup fails and the error is swallowed.
        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
        Try
            Dim ProcessBeingKilled As Process = Process.GetProcessById(OurProcessID)
            ProcessBeingKilled.Kill()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Reads letters as base-26 digits with A as 1, after uppercasing, and skips digits: "E" gives
    ''' 5 and "AB" gives 1 × 26 + 2 = 28.
    ''' </summary>
    Public Shared Function GetExcelColNum(ColName As String) As Integer
        Dim CName As String
        Dim ColNum As Integer
        Dim LetterCount As Integer

        ColNum = 0
        LetterCount = 0

        CName = ColName.ToUpper

        For Each chara As Char In CName
            If Not (IsNumeric(chara)) Then
                LetterCount = LetterCount + 1
                If LetterCount = 1 Then
                    ColNum = ColNum + (Asc(chara) - 64)
                Else
                    ColNum = ColNum * 26
                    ColNum = ColNum + (Asc(chara) - 64)
                End If
            End If
        Next

        GetExcelColNum = ColNum
    End Function

    ''' <summary>
    ''' Inverse of GetExcelColNum: 28 gives remainder 1, which is "B", then (28 - 1) / 26 rounds to
    ''' 1, which puts "A" in front, giving "AB". Zero or a negative number returns an empty string.
    ''' </summary>
    Public Shared Function GetExcelColName(ColNumber As Integer) As String
        Dim dividend As Integer

        dividend = ColNumber
        GetExcelColName = String.Empty

        Do While dividend > 0
            Dim modulo As Integer = (dividend - 1) Mod 26
            GetExcelColName = Convert.ToChar(65 + modulo).ToString & GetExcelColName
            dividend = CInt((dividend - modulo) / 26)
        Loop

    End Function

    ''' <summary>
    ''' Returns a dictionary used as a set of process IDs; ButtonOK_Click compares two such
    ''' snapshots to find the Excel it started.
    ''' </summary>
    Private Function GetExcelProcesses()
        Dim ExcelProcessName As String = "EXCEL"
        Dim ExcelProcessCollect As New Dictionary(Of String, Byte)


        Dim pList As Process()
        pList = Process.GetProcesses()
        For Each p As Process In pList
            ' Matches any process whose name contains "EXCEL", in any case. Keys are process IDs
            ' as strings. A process that has exited since the list was taken has no name to read
            ' and is skipped.
            Try
                If p.ProcessName.ToUpper.Contains(ExcelProcessName) Then
                    ExcelProcessCollect.Add(p.Id.ToString, New Byte)
                End If
            Catch ex As InvalidOperationException
            End Try
        Next
        Return ExcelProcessCollect
    End Function

    ''' <summary>
    ''' Validity is read only from label colour: the entries pass unless an enabled, visible label
    ''' among these three is dark red, so every validator has to keep these colours up to date.
    ''' </summary>
    Public Function CheckAllEntriesOK() As Boolean
        Dim LabelsList As New List(Of Label) From {
               LabelStartCellForXYZ,
               LabelSpreadsheet,
               LabelNameColumns
           }
        Dim ct As Label
        ct = Nothing
        For Each ct In LabelsList
            If ct.Enabled AndAlso ct.Visible _
                    AndAlso ct.ForeColor = Color.DarkRed Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Subtracts Val(RoundString) / 10 ^ DecimalPlaces and then rounds. With one decimal place that
    ''' subtracts 0.05: 1.29 becomes 1.24 and then 1.2, and -1.21 becomes -1.26 and then -1.3. The
    ''' model snapshot and the Excel rows both pass through it, so their strings compare at the same
    ''' precision.
    ''' </summary>
    Private Shared Function TruncateDoubletoDecimals(Num As Double, DecimalPlaces As Integer) As Double
        Dim RoundString As String
        Dim ReductionNum As Double

        RoundString = "0."

        For x = 1 To DecimalPlaces - 1
            RoundString = RoundString & "0"
        Next
        RoundString = RoundString & "5"

        ReductionNum = Val(RoundString) / (10 ^ DecimalPlaces)

        TruncateDoubletoDecimals = Num - ReductionNum
        TruncateDoubletoDecimals = Math.Round(TruncateDoubletoDecimals, DecimalPlaces)
    End Function

    ''' <summary>
    ''' The tolerance is relative to Num1: 1000 and 1000.05 match because the allowed difference is
    ''' 0.1, while a Num1 of zero needs Num2 to be exactly zero.
    ''' </summary>
    Public Shared Function DoublesIdenticalWithPrecision(Num1 As Double, Num2 As Double) As Boolean
        Dim Difference As Double
        Difference = Math.Abs(Num1 * (10 ^ (-4)))
        If Math.Abs(Num1 - Num2) <= Difference Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Disables interaction and opens a global transaction on the document. If starting throws, the
    ''' current transaction is ended and one retry is made, and a failure of that retry reaches the
    ''' caller.
    ''' </summary>
    Public Shared Function PerformanceStart(ByRef oDoc As Inventor.PartDocument, Title As String) As Inventor.Transaction

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
        Dim itranny As Inventor.Transaction = Nothing
        Try
            itranny = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        Catch
            ThisApplication.TransactionManager.CurrentTransaction.End()
            itranny = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        End Try

        PerformanceStart = itranny

    End Function

    ''' <summary>
    ''' Ends the transaction, falls back to Abort if End throws, and ignores a failed Abort;
    ''' interaction is then enabled in every case. With ForceRefresh, hiding and showing Inventor
    ''' redraws its window; the active view is updated either way.
    ''' </summary>
    Public Shared Sub PerformanceFinish(ByRef oTrans As Inventor.Transaction, ForceRefresh As Boolean)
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
    ''' Browses from the active document's folder. An existing file enables the open button, the OK
    ''' button and the format group, and the label shows a shortened path with the full path as its
    ''' tooltip.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim FileName As String = ""
        If Initialized Then
            FileName = BrowseForFile(ThisApplication.ActiveEditDocument.FullFileName,
                                     "Please select Excel spreadsheet for import",
                                     "Excel Files (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm")
            If FileName <> "" Then
                ImportSpreadsheet = FileName
                If DoesSpreadsheetExist(ImportSpreadsheet) Then
                    ButtonOpenSpreadsheet.Enabled = True
                    LabelSpreadsheet.Text = TrimInteriorOfString(FileName, 57)
                    toolTip1.SetToolTip(LabelSpreadsheet, FileName)
                    ButtonOK.Enabled = True
                    GroupBoxExcelFormat.Enabled = True
                Else
                    ButtonOpenSpreadsheet.Enabled = False
                    LabelSpreadsheet.Text = "Please select import spreadsheet..."
                    ButtonOK.Enabled = False
                End If
            Else
                LabelSpreadsheet.Text = "Please select import spreadsheet..."
            End If
        End If
    End Sub

    Public Function DoesSpreadsheetExist(FN) As Boolean
        If (File.Exists(FN)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the chosen path, or an empty string on cancel; InitialDirectory is the folder of
    ''' StartFolder, which the caller passes as a file path.
    ''' </summary>
    Public Function BrowseForFile(StartFolder As String, Prompt As String, Filter As String) As String
        Dim openFileDialog1 As New OpenFileDialog
        Dim ResultStr As String = ""

        With openFileDialog1
            .Title = Prompt
            .InitialDirectory = Path.GetDirectoryName(StartFolder)
            .Filter = Filter
            .FilterIndex = 1
            .RestoreDirectory = False
            .Multiselect = False
        End With

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ResultStr = openFileDialog1.FileName
        Else
            Return ""
        End If
        Return ResultStr
    End Function

    ''' <summary>
    ''' Keeps the first 10 characters and replaces the middle with 8 dots so the result is exactly
    ''' MaxLength long: an 80-character path with MaxLength 57 loses 80 - 57 + 8 = 31 characters at
    ''' index 10, leaving 49, and the dots bring it to 57.
    ''' </summary>
    Public Function TrimInteriorOfString(InputString As String, MaxLength As Integer) As String
        Dim ReplacementLength As Integer = 8
        Dim DotString = ""
        Dim ReturnString = ""

        If InputString.Length > MaxLength Then
            For x = 1 To ReplacementLength
                DotString &= "."
            Next

            InputString = InputString.Remove(10, InputString.Length - MaxLength + ReplacementLength)
            ReturnString = InputString.Insert(10, DotString)
        Else
            ReturnString = InputString
        End If

        Return ReturnString
    End Function

    ''' <summary>
    ''' Opens the workbook in its own visible Excel for the user to look at; this instance is not
    ''' recorded in OurProcessID, so it stays open until the user closes it.
    ''' </summary>
    Private Sub ButtonOpenSpreadsheet_Click(sender As Object, e As EventArgs) Handles ButtonOpenSpreadsheet.Click
        If File.Exists(ImportSpreadsheet) Then
            Dim ExcelApp As Excel.Application = Nothing
            Try
                ExcelApp = New Excel.Application
            Catch ex As Exception
                MsgBox("Unable to successfully open Excel on this machine. This may be due to a recent install/uninstall of Excel. Please exit and " &
                       "contact developer." & vbLf & vbLf &
                       "Full error message below:" & vbLf & vbLf &
                       ex.Message,
                       MsgBoxStyle.OkOnly, Title)
                Exit Sub
            End Try

            Dim theWorkBook As Excel.Workbook
            Dim sheet1 As Excel.Worksheet

            theWorkBook = ExcelApp.Workbooks.Open(ImportSpreadsheet)

            sheet1 = theWorkBook.Worksheets(1)

            ExcelApp.Visible = True
        Else
            MsgBox("The Excel file specified for the import is currently missing or not specified - please specify it using the browse button.")
            ButtonOpenSpreadsheet.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the full start-cell check on every change once the form is ready.
    ''' </summary>
    Private Sub TextBoxXYZStartColumn_TextChanged(sender As Object, e As EventArgs) Handles TextBoxStartCellForXYZ.TextChanged
        If Initialized Then
            If CheckExcelCellTextBoxEntry(TextBoxStartCellForXYZ, LabelStartCellForXYZ) _
                Then XYZStartCell = sender.Text
        End If
    End Sub

    ''' <summary>
    ''' Uppercases the entry and keeps the caret at the end. A letter followed by two digits, or two
    ''' letters, is refused at once and loses its last character, so typing "E51" returns to "E5".
    ''' Other text must be one or two letters with at most two digits, contain none of the
    ''' characters CheckIfEntryOk refuses, and be at most four characters long. An empty box turns
    ''' the label red and returns False.
    ''' </summary>
    Public Function CheckExcelCellTextBoxEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean
        TB.Text = UCase(TB.Text)
        TB.SelectionStart = Len(TB.Text)

        If TB.Text = "" Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return False
        Else
            RelatedLabel.ForeColor = Color.Black
        End If

        If TB.Text Like "[A-Z]##" Or TB.Text Like "[A-Z][A-Z]" Then
            MsgBox("Start cells that high are not permitted!", MsgBoxStyle.Information, Title)
            TB.Text = TB.Text.Remove(TB.Text.Length - 1)
            CheckExcelCellTextBoxEntry = False
            Exit Function

        ElseIf (TB.Text Like "[A-Z]" Or TB.Text Like "[A-Z][A-Z]" Or
           TB.Text Like "[A-Z]#" Or TB.Text Like "[A-Z]##" Or
           TB.Text Like "[A-Z][A-Z]#" Or TB.Text Like "[A-Z][A-Z]##") Then
            RelatedLabel.ForeColor = Color.Black
        Else
            MsgBox("Entry is not valid - please enter the Excel start cell for the XYZ coordinates in the format 'E5' or 'C4'",
                   MsgBoxStyle.Information, Title)
            TB.Text = TB.Text.Remove(TB.Text.Length - 1)
            CheckExcelCellTextBoxEntry = False
            Exit Function
        End If

        Dim maxCellTextSize As Integer
        maxCellTextSize = 4

        If (Not CheckIfEntryOk(TB.Text)) Then
            MsgBox("Invalid character(s)......", MsgBoxStyle.Information, Title)
            RelatedLabel.ForeColor = Color.DarkRed
            CheckExcelCellTextBoxEntry = False
        ElseIf Len(TB.Text) > maxCellTextSize Then
            MsgBox("Name of cell is too long - " & maxCellTextSize & " characters permitted...", MsgBoxStyle.Information, Title)
            TB.Text = TB.Text.ToString().Remove(maxCellTextSize)
            TB.Text = TB.Text.Remove(TB.Text.Length - 1)
            RelatedLabel.ForeColor = Color.DarkRed
            CheckExcelCellTextBoxEntry = False
        Else
            CheckExcelCellTextBoxEntry = True
        End If

    End Function

    Private Function CheckIfEntryOk(Entry As String) As Boolean
        ' A regex character class of punctuation; the entry passes only when none of these
        ' characters appear anywhere in it.
        Dim IllegalChars As String = "[`~!@#$%^&*()+={}\[\]\\|:;""'<>,.?/]"
        Dim nameChecked As Regex = New Regex(IllegalChars)

        Return Not (nameChecked.IsMatch(Entry))
    End Function

    ''' <summary>
    ''' On leaving, a failed check or a lone column letter such as "E" keeps the label red, and
    ''' CheckAllEntriesOK then treats it as an error.
    ''' </summary>
    Private Sub TextBoxXYZStartColumn_Leave(sender As Object, e As EventArgs) Handles LabelStartCellForXYZ.Leave, TextBoxStartCellForXYZ.Leave
        If Not CheckExcelCellTextBoxEntry(TextBoxStartCellForXYZ, LabelStartCellForXYZ) Then
            LabelStartCellForXYZ.ForeColor = Color.DarkRed
        ElseIf IsPartialEntry(TextBoxStartCellForXYZ, LabelStartCellForXYZ) Then
            LabelStartCellForXYZ.ForeColor = Color.DarkRed
        Else
            LabelStartCellForXYZ.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' True for a column with no row number, that is, one or two letters only.
    ''' </summary>
    Public Function IsPartialEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean
        If (TB.Text Like "[A-Z]" Or TB.Text Like "[A-Z][A-Z]") Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks the name-column entry on every change once the form is ready.
    ''' </summary>
    Private Sub TextBoxNameColumns_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNameColumns.TextChanged
        If Initialized Then
            CheckIntegerAndCommaBoxEntry(sender, LabelNameColumns)
        End If
    End Sub

    ''' <summary>
    ''' Uppercases the entry and keeps the caret at the end, then enforces the layout by length
    ''' parity: odd lengths must end in a digit from 1 to 9 and even lengths in a comma. So "2,3"
    ''' passes, "2," passes while typing, and "22" loses its second character. A lone "0", a
    ''' repeated digit and more than seven characters are also refused by removing the last
    ''' character.
    ''' </summary>
    Public Function CheckIntegerAndCommaBoxEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean
        TB.Text = UCase(TB.Text)
        TB.SelectionStart = Len(TB.Text)

        If TB.Text = "" Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return False
        Else
            RelatedLabel.ForeColor = Color.Black
        End If

        If TB.Text = "0" Then
            MsgBox("Column number can't be zero...", MsgBoxStyle.Information, Title)
            TB.Text = TB.Text.Remove(TB.Text.Length - 1)
            RelatedLabel.ForeColor = Color.DarkRed
            CheckIntegerAndCommaBoxEntry = False
            Exit Function
        End If

        If TB.Text.Length Mod 2 = 0 Then
            If Not TB.Text.EndsWith(",") Then
                MsgBox("Entry is not valid - please enter the column numbers you wish to " &
                     "use for the workpoint naming as single digit numbers separated by commas - e.g. '2,3' or '1,4'",
                     MsgBoxStyle.Information, Title)
                RelatedLabel.ForeColor = Color.DarkRed
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                CheckIntegerAndCommaBoxEntry = False
                Exit Function
            End If
        Else
            If Not Microsoft.VisualBasic.Right(TB.Text, 1) Like "[1-9]" Then
                MsgBox("Entry is not valid - please enter the column numbers you wish to " &
             "use for the workpoint naming as single digit numbers separated by commas - e.g. '2,3' or '1,4'", MsgBoxStyle.Information, Title)
                RelatedLabel.ForeColor = Color.DarkRed
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                TB.SelectionStart = Len(TB.Text)
                CheckIntegerAndCommaBoxEntry = False
                Exit Function
            End If
        End If

        Dim CheckList As New List(Of String)

        ' Only digits are compared here; the commas between them are skipped.
        For Each chara In TB.Text
            If Not CStr(chara) = "," Then
                If Not CheckList.Contains(chara.ToString) Then
                    CheckList.Add(chara.ToString)
                Else
                    MsgBox("This column number is a duplicate! Please enter column numbers you wish to use " &
                           "for the workpoint naming as single digit numbers separated by commas - e.g. '2,3' or '1,4'",
                           MsgBoxStyle.Information, Title)
                    RelatedLabel.ForeColor = Color.DarkRed
                    TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                    TB.SelectionStart = Len(TB.Text)
                    CheckIntegerAndCommaBoxEntry = False
                    Exit Function
                End If
            End If
        Next


        Dim maxCellTextSize As Integer
        maxCellTextSize = 7

        If Len(TB.Text) > maxCellTextSize Then
            ' With seven characters allowed, (7 + 1) / 2 gives the four columns named in the
            ' message.
            MsgBox("Too many columns specified: " & ((maxCellTextSize + 1) / 2) & " columns permitted...", MsgBoxStyle.Information, Title)
            TB.Text = TB.Text.Remove(TB.Text.Length - 1)
            TB.SelectionStart = Len(TB.Text)
            CheckIntegerAndCommaBoxEntry = False
        Else
            CheckIntegerAndCommaBoxEntry = True
        End If

    End Function

    Private Sub TextBoxNameColumns_Leave(sender As Object, e As EventArgs) Handles TextBoxNameColumns.Leave
        ' The label colour is set inside the check itself; this handler also sets the text box's
        ' own text colour.
        If Not CheckIntegerAndCommaBoxEntry(sender, LabelNameColumns) Then
            sender.ForeColor = Color.DarkRed
        Else
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Any exception raised while showing help is swallowed.
        Try
            sendercommand.Showhelp()
        Catch
        End Try
    End Sub


End Class
