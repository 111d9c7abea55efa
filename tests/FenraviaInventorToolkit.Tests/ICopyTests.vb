Imports System.IO
Imports System.Windows.Forms
Imports Inventor
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>iCopy (011): work points from Excel, and single and multiple copy-and-place of a template.</summary>
Public Class ICopyTests

    ''' <summary>Answers a file dialog: types the path into the name box and clicks its button.</summary>
    Private Shared Sub ChooseFile(f As Form, fileName As String)
        ' Keeps only controls whose runtime type is exactly ComboBox, so derived combo types are
        ' passed over, and takes the last one in the depth-first order FindControls returns. Last
        ' throws if the dialog has none.
        Host.FindControls(Of ComboBox)(f).Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = fileName
        Host.ClickButton(f, "Open")
    End Sub

    ''' <summary>Saves Points.xlsx: a header row and the points P1 to P3 (mm), starting at the given sheet row.</summary>
    Private Shared Function PointsBook(host As Host, firstRow As Integer) As String
        ' A separate Excel instance writes the book, and Quit at the end closes it once the file
        ' is saved, so the command under test reads the saved file, not this workbook.
        Dim xl As New Excel.Application
        Dim book = xl.Workbooks.Add()
        Dim sheet = book.Worksheets(1)
        ' Four rows of four cells: the header, then P1 (10, 20, 30), P2 (50, 0, 0) and P3 (30, 30,
        ' 30) in millimetres. The tests read them back in centimetres, so P1's Z of 30 mm becomes
        ' 3.0 and P2's X of 50 mm becomes 5.0.
        Dim rows = {New Object() {"Name", "X", "Y", "Z"}, New Object() {"P1", 10, 20, 30},
                    New Object() {"P2", 50, 0, 0}, New Object() {"P3", 30, 30, 30}}
        For r = 0 To 3
            For c = 0 To 3
                ' Cells are 1-based, so array row r lands on sheet row r + firstRow and column c
                ' on column c + 1. With firstRow 2 the header sits in row 2 and P1's X in B3, the
                ' start cell the blank-first-row test types.
                sheet.Cells(r + firstRow, c + 1) = rows(r)(c)
            Next
        Next
        Dim bookFile = Path.Combine(host.Folder, "Points.xlsx")
        ' The book goes into the host's folder, which Dispose deletes with everything else in it.
        book.SaveAs(bookFile)
        xl.Quit()
        Return bookFile
    End Function

    <Fact>
    Public Sub ExcelLinkAddsMovesAndThenMatchesTheSheet()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim wps = part.ComponentDefinition.WorkPoints
            Dim tg = host.App.TransientGeometry
            ' The names carry the -1 suffix that the command gives sheet names, so P1-1 and P3-1
            ' count as existing points. P3-1 at 3 cm already equals the sheet's P3 at 30 mm, P1-1
            ' at the origin differs from P1, and Old-1 has no row in the sheet.
            wps.AddFixed(tg.CreatePoint(0, 0, 0)).Name = "P1-1"
            wps.AddFixed(tg.CreatePoint(3, 3, 3)).Name = "P3-1"
            wps.AddFixed(tg.CreatePoint(9, 9, 9)).Name = "Old-1"
            part.SaveAs(Path.Combine(host.Folder, "Plate.ipt"), False)

            Dim bookFile = PointsBook(host, 1)   ' names in column A, X Y Z in millimetres from B2

            ' The short processes keep starting and ending through the whole command, because only
            ' Dispose sets the flag that stops their threads.
            host.StartShortProcesses()   ' processes starting and ending beside it don't upset its look for Excel
            ' Answers are taken in the order dialogs open. This one goes to the Excel link form,
            ' the next to the file dialog that Browse opens, and the two OKs to the message boxes
            ' each Generate shows. The action runs on the form's thread, and each click that opens
            ' a dialog waits there until the watcher thread has answered it.
            host.Answer(Sub(f)
                            Host.ClickButton(f, "Browse")
                            ' B2 is the first X cell because the header takes row 1 and the names
                            ' sit in column A.
                            Host.FindControl(Of TextBox)(f, "TextBoxStartCellForXYZ").Text = "B2"
                            Host.FindControl(Of TextBox)(f, "TextBoxNameColumns").Text = "1"
                            ' Add mode creates and moves points but keeps those missing from the
                            ' sheet; Match mode, chosen next, also deletes them.
                            Host.FindControl(Of RadioButton)(f, "RadioButtonAddFromExcel").Checked = True
                            Host.ClickButton(f, "Generate")
                            Host.FindControl(Of RadioButton)(f, "RadioButtonMatchExcel").Checked = True
                            Host.ClickButton(f, "Generate")
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer(Sub(f) ChooseFile(f, bookFile))
            host.Answer("OK")
            host.Answer("OK")
            host.Click("ExcelLinkCommand")

            ' Contains on the list needs an exact entry, with the lines joined by vbLf. In Add
            ' mode P2 is created, P1-1 is moved, P3-1 is unchanged, and Old-1 is kept rather than
            ' counted as deleted.
            Assert.Contains("1 new work point(s) created." & vbLf & "1 existing work point(s) moved." & vbLf & "0 existing work point(s) deleted." & vbLf & "1 existing work point(s) unchanged.", host.Messages)
            ' The second Generate runs in Match mode: Old-1 is deleted and the three points that
            ' now match the sheet are unchanged.
            Assert.Contains("0 new work point(s) created." & vbLf & "0 existing work point(s) moved." & vbLf & "1 existing work point(s) deleted." & vbLf & "3 existing work point(s) unchanged.", host.Messages)
            ' The part's default Center Point comes first, and P2-1 is last because it was created
            ' after the points already in the part.
            Assert.Equal({"Center Point", "P1-1", "P3-1", "P2-1"}, wps.Cast(Of WorkPoint).Select(Function(w) w.Name).ToArray())
            ' P1-1 was moved from the origin to the sheet's P1, so 30 mm in Z gives 3.0 cm,
            ' compared to six decimal places.
            Assert.Equal(3.0, wps("P1-1").Point.Z, 6)
            Assert.Equal(5.0, wps("P2-1").Point.X, 6)
            ' The command must give user interaction back once its dialog has closed.
            Assert.False(host.App.UserInterfaceManager.UserInteractionDisabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelLinkRefusesAStartCellThatHigh()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.SaveAs(Path.Combine(host.Folder, "Plate.ipt"), False)
            Dim box As TextBox = Nothing
            host.Answer(Sub(f)
                            box = Host.FindControl(Of TextBox)(f, "TextBoxStartCellForXYZ")
                            ' A is accepted first. Setting AA then brings up the refusal, which
                            ' the queued OK answers, and the box goes back to A. The assertion
                            ' checks this after the dialog has closed, through the captured
                            ' reference.
                            box.Text = "A"
                            box.Text = "AA"
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer("OK")
            host.Click("ExcelLinkCommand")
            Assert.Contains("Start cells that high are not permitted!", host.Messages)
            Assert.Equal("A", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelLinkReadsASheetWhoseFirstRowIsBlank()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.SaveAs(Path.Combine(host.Folder, "Plate.ipt"), False)

            Dim bookFile = PointsBook(host, 2)   ' row 1 left blank: names in column A, X Y Z in millimetres from B3

            host.Answer(Sub(f)
                            Host.ClickButton(f, "Browse")
                            ' B3 because the header moved down to row 2, below the blank row.
                            Host.FindControl(Of TextBox)(f, "TextBoxStartCellForXYZ").Text = "B3"
                            Host.FindControl(Of TextBox)(f, "TextBoxNameColumns").Text = "1"
                            Host.FindControl(Of RadioButton)(f, "RadioButtonAddFromExcel").Checked = True
                            Host.ClickButton(f, "Generate")
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer(Sub(f) ChooseFile(f, bookFile))
            host.Answer("OK")
            host.Click("ExcelLinkCommand")

            Dim wps = part.ComponentDefinition.WorkPoints
            ' With no points in the part beforehand, all three are created in sheet order after
            ' Center Point.
            Assert.Equal({"Center Point", "P1-1", "P2-1", "P3-1"}, wps.Cast(Of WorkPoint).Select(Function(w) w.Name).ToArray())
            Assert.Equal(3.0, wps("P1-1").Point.Z, 6)
            Assert.Equal(5.0, wps("P2-1").Point.X, 6)
        End Using
    End Sub

    ''' <summary>Saves a part holding named work points (cm).</summary>
    Private Shared Function SavePart(host As Host, file As String, ParamArray points As Object()) As PartDocument
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
        ' Points come in groups of four: name, then X, Y and Z in centimetres, so the array length
        ' must be a multiple of four. With none, as for Frame and Panel, the part is saved with no
        ' added work points.
        For i = 0 To points.Length - 1 Step 4
            part.ComponentDefinition.WorkPoints.AddFixed(host.App.TransientGeometry.CreatePoint(points(i + 1), points(i + 2), points(i + 3))).Name = CStr(points(i))
        Next
        ' Passing False saves the document itself under the new name rather than a copy, so it
        ' stays open under that path.
        part.SaveAs(file, False)
        Return part
    End Function

    ''' <summary>
    ''' A workspace: template Bay.iam (a layout part with 3 points and two other parts, closed) and
    ''' the layout GA.iam (active) holding a grounded grid part with a 2x3 grid of points 30 apart.
    ''' Queues the answers to the template, Copy/Reuse, folder and naming dialogs.
    ''' </summary>
    Private Shared Function Workspace(host As Host, ByRef layout As PartDocument) As ComponentOccurrence
        Dim tg = host.App.TransientGeometry
        host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
        Dim t = Path.Combine(host.Folder, "Templates")
        ' The template's triangle T1 (0, 0, 0), T2 (30, 0, 0), T3 (0, 30, 0) has the same shape as
        ' the grid's G11, G12, G21, so the three mates can all be met at one grid cell.
        layout = SavePart(host, Path.Combine(t, "Layout.ipt"), "T1", 0, 0, 0, "T2", 30, 0, 0, "T3", 0, 30, 0)
        SavePart(host, Path.Combine(t, "Frame.ipt"))
        SavePart(host, Path.Combine(t, "Panel.ipt"))
        Dim bay As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        For Each p In {"Layout.ipt", "Frame.ipt", "Panel.ipt"}
            bay.ComponentDefinition.Occurrences.Add(Path.Combine(t, p), tg.CreateMatrix())
        Next
        bay.SaveAs(Path.Combine(t, "Bay.iam"), False)
        ' Closed without saving again, so the command has to open Bay.iam itself from the file
        ' chosen in the template dialog.
        bay.Close(True)
        ' Points are named G, then row, then column: two rows 30 cm apart in Y and three columns
        ' 30 cm apart in X.
        SavePart(host, Path.Combine(host.Folder, "Grid.ipt"), "G11", 0, 0, 0, "G12", 30, 0, 0, "G13", 60, 0, 0,
                 "G21", 0, 30, 0, "G22", 30, 30, 0, "G23", 60, 30, 0)
        Dim ga As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        Dim grid = ga.ComponentDefinition.Occurrences.Add(Path.Combine(host.Folder, "Grid.ipt"), tg.CreateMatrix())
        ' Grounding keeps the grid fixed, so the mates move the placed copies onto it.
        grid.Grounded = True
        ga.SaveAs(Path.Combine(host.Folder, "GA.iam"), False)
        ga.Activate()
        host.Answer(Sub(f) ChooseFile(f, Path.Combine(t, "Bay.iam")))
        ' The two OKs answer Copy / Reuse and then Browse For Folder, accepting what each offers;
        ' the naming form comes after them.
        host.Answer("OK")
        host.Answer("OK")
        host.Answer(Sub(f)
                        ' With these values the first copy lands in folder Bay-1 as
                        ' Bay-A-007-1.iam. The parts of copy 2 become files such as
                        ' FrameA007-2.ipt: the base name joined to the suffix and the project
                        ' number without hyphens.
                        Host.FindControl(Of TextBox)(f, "TextBoxFolderBaseName").Text = "Bay"
                        Host.FindControl(Of TextBox)(f, "TextBoxProjectNo").Text = "007"
                        Host.FindControl(Of TextBox)(f, "TextBoxFileSuffix").Text = "A"
                        Host.ClickButton(f, "OK")
                    End Sub)
        ' The template's three points are picked in its own layout part, then Esc.
        For Each n In {"T1", "T2", "T3"}
            ' The layout part's own work points are queued rather than proxies, because the
            ' template is the active document while its points are picked.
            host.App.CommandManager.Picks.Enqueue(layout.ComponentDefinition.WorkPoints(n))
        Next
        ' A Nothing pick acts as Esc and ends the template picks after three points.
        host.App.CommandManager.Picks.Enqueue(Nothing)
        Return grid
    End Function

    ''' <summary>Queues picks of the grid's points through its occurrence; Nothing is Esc.</summary>
    Private Shared Sub Pick(host As Host, grid As ComponentOccurrence, ParamArray names As String())
        For Each n In names
            ' Grid points are passed as proxies in the occurrence's context, which is how a pick
            ' in GA returns them.
            host.App.CommandManager.Picks.Enqueue(If(n Is Nothing, Nothing, Host.Proxy(grid, grid.Definition.WorkPoints(n))))
        Next
    End Sub

    Private Shared Function Mated(ga As AssemblyDocument) As String()
        ' The cast expects every constraint in GA to be a mate between work points. Each is
        ' written as the template point's name, an equals sign and the grid point's name, in
        ' creation order.
        Return ga.ComponentDefinition.Constraints.Cast(Of MateConstraint)().Select(Function(c) CType(c.EntityOne, WorkPoint).Name & "=" & CType(c.EntityTwo, WorkPoint).Name).ToArray()
    End Function

    <Fact>
    Public Sub ICopySinglePlacesRenamedCopiesAtThePickedPoints()
        Using host As New Host()
            Dim layout As PartDocument = Nothing
            Dim grid = Workspace(host, layout)
            Dim ga = CType(host.App.ActiveDocument, AssemblyDocument)
            ' Each copy takes three target picks, mated in order to T1, T2 and T3: G11, G12 and
            ' G21 for the first, then G12, G13 and G22 for the second. The Nothing picks end
            ' placing.
            Pick(host, grid, "G11", "G12", "G21", "G12", "G13", "G22", Nothing, Nothing)
            host.Answer("Yes")   ' Finish placing components?
            host.Click("iCopySingleCommand")

            ' The folder dialog offers the template's folder (the template is the active document then).
            Dim t = Path.Combine(host.Folder, "Templates")
            ' Browse For Folder was accepted with the template's folder, so the copy folders sit
            ' under Templates.
            Assert.True(IO.File.Exists(Path.Combine(t, "Bay-1", "Bay-A-007-1.iam")))
            Assert.Equal({"Bay-A-007-2.iam", "FrameA007-2.ipt", "LayoutA007-2.ipt", "PanelA007-2.ipt"},
                         Directory.GetFiles(Path.Combine(t, "Bay-2")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            ' Skip(1) leaves out the grid, which is the first occurrence in GA.
            Dim placed = ga.ComponentDefinition.Occurrences.Cast(Of ComponentOccurrence)().Skip(1).ToArray()
            Assert.Equal({"Bay-A-007-1.iam", "Bay-A-007-2.iam"}, placed.Select(Function(o) Path.GetFileName(o.ReferencedFileName)).ToArray())
            ' The second copy's components reference the copied files in Bay-2, not the template's
            ' parts.
            Assert.All(placed(1).Definition.Occurrences.Cast(Of ComponentOccurrence)(), Sub(o) Assert.Contains("Bay-2", o.ReferencedFileName))
            Assert.Equal({"T1=G11", "T2=G12", "T3=G21", "T1=G12", "T2=G13", "T3=G22"}, Mated(ga))
            ' The project number is kept in the current user's registry, so it outlasts the host
            ' that wrote it.
            Assert.Equal("007", Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Fenravia\InventorToolkit\iCopy").GetValue("ProjectNo"))
            ' Dialogs other than message boxes are recorded by their titles, because MessageText
            ' falls back to the form's text. This list therefore gives the order in which each
            ' answered dialog was shown.
            Assert.Equal({"Please select iCopy Template...", "Copy / Reuse", "Browse For Folder", "Specify File Naming For Copied Parts", "Finish placing components?"}, host.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ICopyOpensTheTemplateInTheDesignViewItWasSavedIn()
        Using host As New Host()
            Dim t = Path.Combine(host.Folder, "Templates")
            SavePart(host, Path.Combine(t, "Frame.ipt"))
            Dim bay As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            bay.ComponentDefinition.Occurrences.Add(Path.Combine(t, "Frame.ipt"), host.App.TransientGeometry.CreateMatrix())
            ' The template is saved with the Points design view active, and the command must
            ' reopen it in that view.
            bay.ComponentDefinition.RepresentationsManager.DesignViewRepresentations.Add("Points").Activate()
            bay.SaveAs(Path.Combine(t, "Bay.iam"), False)
            bay.Close(True)
            Dim ga As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ga.SaveAs(Path.Combine(host.Folder, "GA.iam"), False)
            Dim shown As String = Nothing
            host.Answer(Sub(f) ChooseFile(f, Path.Combine(t, "Bay.iam")))
            host.Answer(Sub(f)   ' Copy / Reuse, the template open behind it
                            ' Read while Copy / Reuse is open, when the command has already opened
                            ' the template and made it active; Cancel then ends the command.
                            shown = CType(host.App.ActiveDocument, AssemblyDocument).ComponentDefinition.RepresentationsManager.ActiveDesignViewRepresentation.Name
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Click("iCopySingleCommand")
            Assert.Equal("Points", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ICopyMultiplePlacesCopiesAlongTheGrid()
        Using host As New Host()
            Dim layout As PartDocument = Nothing
            Dim grid = Workspace(host, layout)
            Dim ga = CType(host.App.ActiveDocument, AssemblyDocument)
            ' First copy, then the primary direction G11 to G12; Esc for no secondary direction.
            Pick(host, grid, "G11", "G12", "G21", "G11", "G12", Nothing)
            host.Answer("Yes")   ' 1 assemblies will be placed
            host.Answer("No")    ' Continue placing?
            host.Click("iCopyMultipleCommand")

            ' The primary step from G11 to G12 is 30 cm in X. From the first copy on G11, only one
            ' more copy, on G12, fits inside the three columns, so 1 assembly is placed, or 2
            ' counting the first.
            Assert.Contains("1 assemblies will be placed (2 including the first assembly already placed)." & vbLf & vbLf & "Hit yes to continue, or no to redefine the columns / rows...", host.Messages)
            Assert.Equal("Continue placing?", host.Messages.Last())
            Assert.True(IO.File.Exists(Path.Combine(host.Folder, "Templates", "Bay-2", "LayoutA007-2.ipt")))
            ' The second copy's targets are the first copy's shifted by the primary step: G11, G12
            ' and G21 plus 30 cm in X give G12, G13 and G22.
            Assert.Equal({"T1=G11", "T2=G12", "T3=G21", "T1=G12", "T2=G13", "T3=G22"}, Mated(ga))
        End Using
    End Sub

    <Fact>
    Public Sub ICopyStopsWithTheErrorWhenTheFirstTargetPickIsTheLayoutsOwnPoint()
        Using host As New Host()
            Dim layout As PartDocument = Nothing
            Workspace(host, layout)
            Dim ga = CType(host.App.ActiveDocument, AssemblyDocument)
            ' Enqueued after Workspace's template picks and their Esc, so GA's own Center Point,
            ' not a grid proxy, is the first target pick.
            host.App.CommandManager.Picks.Enqueue(ga.ComponentDefinition.WorkPoints("Center Point"))
            host.Answer("OK")    ' Unexpected error
            host.Click("iCopySingleCommand")

            Assert.StartsWith("Unexpected error.", host.Messages.Last())
            ' The error stops the command before any copy folder is made or occurrence added, so
            ' the grid stays the only occurrence.
            Assert.False(Directory.Exists(Path.Combine(host.Folder, "Templates", "Bay-1")))
            Assert.Equal(1, ga.ComponentDefinition.Occurrences.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ICopyStripsForbiddenCharactersFromTheProjectNumber()
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            Dim t = Path.Combine(host.Folder, "Templates")
            SavePart(host, Path.Combine(t, "Frame.ipt"))
            Dim bay As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            bay.ComponentDefinition.Occurrences.Add(Path.Combine(t, "Frame.ipt"), host.App.TransientGeometry.CreateMatrix())
            bay.SaveAs(Path.Combine(t, "Bay.iam"), False)
            bay.Close(True)
            Dim ga As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ga.SaveAs(Path.Combine(host.Folder, "GA.iam"), False)
            Dim box As TextBox = Nothing
            host.Answer(Sub(f) ChooseFile(f, Path.Combine(t, "Bay.iam")))
            host.Answer("OK")
            host.Answer("OK")
            host.Answer(Sub(f)
                            box = Host.FindControl(Of TextBox)(f, "TextBoxProjectNo")
                            ' The slash brings up the refusal, which the queued OK answers. The
                            ' character is removed, leaving P12 both in the box and in the
                            ' registry.
                            box.Text = "P/12"
                            Host.ClickButton(f, "OK")
                        End Sub)
            host.Answer("OK")    ' Entry is not valid
            ' The template has no points, so the Esc pick at once leads to the try-again question,
            ' and the queued No ends the command.
            host.App.CommandManager.Picks.Enqueue(Nothing)
            host.Answer("No")    ' No workpoints were selected - try again?
            host.Click("iCopySingleCommand")

            Assert.Contains("Entry is not valid - character(s) not permitted......", host.Messages)
            Assert.Equal("P12", box.Text)
            Assert.Equal("P12", Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Fenravia\InventorToolkit\iCopy").GetValue("ProjectNo"))
        End Using
    End Sub

End Class
