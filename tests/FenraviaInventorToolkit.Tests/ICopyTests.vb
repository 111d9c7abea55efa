Imports System.IO
Imports System.Windows.Forms
Imports Inventor
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>iCopy (011): work points from Excel, and single and multiple copy-and-place of a template.</summary>
Public Class ICopyTests

    ''' <summary>Answers a file dialog: types the path into the name box and clicks its button.</summary>
    Private Shared Sub ChooseFile(f As Form, fileName As String)
        Host.FindControls(Of ComboBox)(f).Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = fileName
        Host.ClickButton(f, "Open")
    End Sub

    Private Shared Function Field(Of T As Control)(f As Form, name As String) As T
        Return Host.FindControls(Of T)(f).First(Function(c) c.Name = name)
    End Function

    <Fact>
    Public Sub ExcelLinkAddsMovesAndThenMatchesTheSheet()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim wps = part.ComponentDefinition.WorkPoints
            Dim tg = host.App.TransientGeometry
            wps.AddFixed(tg.CreatePoint(0, 0, 0)).Name = "P1-1"
            wps.AddFixed(tg.CreatePoint(3, 3, 3)).Name = "P3-1"
            wps.AddFixed(tg.CreatePoint(9, 9, 9)).Name = "Old-1"
            part.SaveAs(Path.Combine(host.Folder, "Plate.ipt"), False)

            ' Names in column A, X Y Z in millimetres from B2.
            Dim xl As New Excel.Application
            Dim book = xl.Workbooks.Add()
            Dim sheet = book.Worksheets(1)
            Dim rows = {New Object() {"Name", "X", "Y", "Z"}, New Object() {"P1", 10, 20, 30},
                        New Object() {"P2", 50, 0, 0}, New Object() {"P3", 30, 30, 30}}
            For r = 0 To 3
                For c = 0 To 3
                    sheet.Cells(r + 1, c + 1) = rows(r)(c)
                Next
            Next
            Dim bookFile = Path.Combine(host.Folder, "Points.xlsx")
            book.SaveAs(bookFile)
            xl.Quit()

            host.Answer(Sub(f)
                            Host.ClickButton(f, "Browse")
                            Field(Of TextBox)(f, "TextBoxStartCellForXYZ").Text = "B2"
                            Field(Of TextBox)(f, "TextBoxNameColumns").Text = "1"
                            Field(Of RadioButton)(f, "RadioButtonAddFromExcel").Checked = True
                            Host.ClickButton(f, "Generate")
                            Field(Of RadioButton)(f, "RadioButtonMatchExcel").Checked = True
                            Host.ClickButton(f, "Generate")
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer(Sub(f) ChooseFile(f, bookFile))
            host.Answer("OK")
            host.Answer("OK")
            host.Click("ExcelLinkCommand")

            Assert.Contains("1 new work point(s) created." & vbLf & "1 existing work point(s) moved." & vbLf & "0 existing work point(s) deleted." & vbLf & "1 existing work point(s) unchanged.", host.Messages)
            Assert.Contains("0 new work point(s) created." & vbLf & "0 existing work point(s) moved." & vbLf & "1 existing work point(s) deleted." & vbLf & "3 existing work point(s) unchanged.", host.Messages)
            Assert.Equal({"Center Point", "P1-1", "P3-1", "P2-1"}, wps.Cast(Of WorkPoint).Select(Function(w) w.Name).ToArray())
            Assert.Equal(3.0, wps("P1-1").Point.Z, 6)
            Assert.Equal(5.0, wps("P2-1").Point.X, 6)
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
                            box = Field(Of TextBox)(f, "TextBoxStartCellForXYZ")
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

End Class
