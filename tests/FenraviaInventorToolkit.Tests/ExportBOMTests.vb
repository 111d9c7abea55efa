Imports System.IO
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Fenravia.Common.NetUtils
Imports Inventor

''' <summary>Export BOM (005): the assembly's BOM written into a blank workbook or into a template with costing prices.</summary>
Public Class ExportBOMTests

    ''' <summary>
    ''' The export's settings live under this HKCU key. Each test writes the values it depends on,
    ''' because the registry outlives a test.
    ''' </summary>
    Private Const RegPath As String = "Software\Fenravia\InventorToolkit\ExportBOM"

    ''' <summary>Top.iam: two brackets, a sub-assembly holding two pins, and one more pin; saved in the host's folder.</summary>
    Private Shared Function MakeAssembly(host As Host) As String
        ' The part helper sets Part Number and Description, saves the part as name.ipt in the
        ' host's folder, and returns its full path.
        Dim part = Function(name As String, number As String)
                       Dim doc As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
                       doc.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = number
                       doc.PropertySets.Item("Design Tracking Properties").Item("Description").Value = name
                       doc.SaveAs(Path.Combine(host.Folder, name & ".ipt"), False)
                       Return doc.FullFileName
                   End Function
        Dim bracket = part("Bracket", "BR-1"), pin = part("Pin", "PN-2")
        Dim subAsm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        subAsm.ComponentDefinition.Occurrences.Add(pin, Nothing)
        subAsm.ComponentDefinition.Occurrences.Add(pin, Nothing)
        subAsm.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "SUB-3"
        subAsm.SaveAs(Path.Combine(host.Folder, "Sub.iam"), False)
        Dim top As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        ' Bracket appears twice, so its BOM quantity is 2. The sub-assembly and the loose pin
        ' appear once each.
        For Each file In {bracket, bracket, subAsm.FullFileName, pin}
            top.ComponentDefinition.Occurrences.Add(file, Nothing)
        Next
        top.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "TOP-9"
        top.SaveAs(Path.Combine(host.Folder, "Top.iam"), False)
        Return top.FullFileName
    End Function

    ''' <summary>
    ''' Every cell of the range is returned as its formatted text, row by row, with empty cells as
    ''' "". The expected arrays follow this order.
    ''' </summary>
    Private Shared Function Cells(file As String, sheet As String, range As String) As String()
        Using book As New XLWorkbook(file)
            Return book.Worksheet(sheet).Range(range).Cells().Select(Function(c) c.GetFormattedString()).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ExportsTheStructuredBOMToABlankWorkbookAndThePartsOnlyBOMToATemplateWithPrices()
        Using host As New Host()
            Dim topFile = MakeAssembly(host)
            Dim output = Path.ChangeExtension(topFile, ".xlsx")
            RegistryUtils.WriteRegistry(RegPath, "Export to Template", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Costing Link", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Title Info", True)
            RegistryUtils.WriteRegistry(RegPath, "Structured", True)
            RegistryUtils.WriteRegistry(RegPath, "Parts Only", False)
            ' Structured, not parts-only, with title info and no template or costing link. The
            ' stored view value is 2.
            RegistryUtils.WriteRegistry(RegPath, "Selected BOM View", 2)

            ' Export answers the export dialog and OK answers the completion message, in the order
            ' they appear.
            host.Answer("Export")
            host.Answer("OK")
            host.Click("ExportBOMCommand")
            Assert.Equal("BOM exported to " & output, host.Messages.Last())
            ' Title info puts the top assembly's Part Number heading and value in row 1, so the
            ' BOM itself starts in row 4.
            Assert.Equal({"Part Number", "TOP-9"}, Cells(output, "Sheet1", "A1:B1"))
            ' Structured numbering gives item 2.1 for the two pins inside SUB-3, which has no
            ' description. The loose pin is item 3 with quantity 1.
            Assert.Equal({"Item", "QTY", "Part Number", "Description",
                          "1", "2", "BR-1", "Bracket",
                          "2", "1", "SUB-3", "",
                          "2.1", "2", "PN-2", "Pin",
                          "3", "1", "PN-2", "Pin"}, Cells(output, "Sheet1", "A4:D8"))

            ' The template has its headings in row 2; the costing sheet has part numbers in A and prices in C.
            Dim template = Path.Combine(host.Folder, "Template.xlsx"), costing = Path.Combine(host.Folder, "Costing.xlsx")
            Using book As New XLWorkbook()
                ' The template's only heading is Item in B2, so the data must begin at the stored
                ' start cell, B3.
                book.AddWorksheet("BOM").Cell(2, 2).Value = "Item"
                book.SaveAs(template)
            End Using
            Using book As New XLWorkbook()
                Dim ws = book.AddWorksheet("Prices")
                ' The price sits in column C. BR-1's text in column B shows that only the
                ' configured price column is read.
                ws.Cell(1, 1).Value = "PN-2" : ws.Cell(1, 3).Value = 0.5
                ws.Cell(2, 1).Value = "BR-1" : ws.Cell(2, 2).Value = "steel" : ws.Cell(2, 3).Value = 12.25
                book.SaveAs(costing)
            End Using
            RegistryUtils.WriteRegistry(RegPath, "Export to Template", True)
            RegistryUtils.WriteRegistry(RegPath, "Export Template", template)
            RegistryUtils.WriteRegistry(RegPath, "Export Template Start Cell", "B3")
            RegistryUtils.WriteRegistry(RegPath, "Include Costing Link", True)
            RegistryUtils.WriteRegistry(RegPath, "Costing Spreadhseet", costing)
            RegistryUtils.WriteRegistry(RegPath, "Price Column", "3")
            RegistryUtils.WriteRegistry(RegPath, "Property for Costing", "Part Number")

            ' The dialog is switched to Parts Only before Export is clicked.
            host.Answer(Sub(f)
                            CType(f.Controls.Find("RadioButtonPartsOnly", True)(0), RadioButton).Checked = True
                            Host.ClickButton(f, "Export")
                        End Sub)
            host.Answer("OK")
            host.Click("ExportBOMCommand")
            Assert.Equal("BOM exported to " & output, host.Messages.Last())
            ' Parts only drops SUB-3 and merges the pins: 2 inside the sub plus 1 loose gives 3.
            ' Prices come from the costing sheet: 12.25 for BR-1 and 0.5 for PN-2.
            Assert.Equal({"Item", "", "", "", "",
                          "1", "2", "BR-1", "Bracket", "12.25",
                          "2", "3", "PN-2", "Pin", "0.5"}, Cells(output, "BOM", "B2:F4"))
            ' The Parts Only choice made in the dialog is written back, so the stored view goes
            ' from 2 to 3.
            Assert.Equal("3", CStr(RegistryUtils.ReadRegistry(RegPath, "Selected BOM View", 0)))
        End Using
    End Sub

    ''' <summary>The BOM customization chosen gives the workbook its columns, in its order: QTY the quantity, any other name that iProperty;
    ''' processes starting and ending beside the export don't upset its look for Excel processes.</summary>
    <Fact>
    Public Sub WritesTheColumnsTheBOMCustomizationLists()
        Using host As New Host()
            Dim topFile = MakeAssembly(host)
            ' Grade exists only on Bracket, so it fills only the BR-1 row of the Grade column.
            CType(host.App.Documents.ItemByName(Path.Combine(host.Folder, "Bracket.ipt")), Document).PropertySets("Inventor User Defined Properties").Add("S235", "Grade")
            Dim custom = Path.Combine(host.Folder, "Custom.xml")
            ' The workbook's columns must follow this list's order, not the default BOM layout.
            System.IO.File.WriteAllText(custom, "<BOMCustomization><Columns><Column Name=""Part Number"" /><Column Name=""QTY"" />" &
                                                "<Column Name=""Description"" /><Column Name=""Grade"" /></Columns></BOMCustomization>")
            RegistryUtils.WriteRegistry(RegPath, "BOM Customization File", custom)
            RegistryUtils.WriteRegistry(RegPath, "Export to Template", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Costing Link", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Title Info", False)
            RegistryUtils.WriteRegistry(RegPath, "Structured", True)
            RegistryUtils.WriteRegistry(RegPath, "Selected BOM View", 2)
            ' The processes are started before the click, so they come and go while the export
            ' runs.
            host.StartShortProcesses()
            Try
                host.Answer("Export")
                host.Answer("OK")
                host.Click("ExportBOMCommand")
            Finally
                ' Finally removes the customization file setting even if the click throws, so
                ' later tests get the default columns.
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegPath, True).DeleteValue("BOM Customization File")
            End Try
            ' No title info means the headings are in row 1. Column E stays empty because only
            ' four columns are listed, and SUB-3 has no Description or Grade.
            Assert.Equal({"Part Number", "QTY", "Description", "Grade", "",
                          "BR-1", "2", "Bracket", "S235", "",
                          "SUB-3", "1", "", "", ""}, Cells(Path.ChangeExtension(topFile, ".xlsx"), "Sheet1", "A1:E3"))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesToExportWhileTheCostingSpreadsheetIsMissing()
        Using host As New Host()
            Dim topFile = MakeAssembly(host)
            RegistryUtils.WriteRegistry(RegPath, "Export to Template", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Costing Link", True)
            ' Gone.xlsx is never created, so the stored costing path points at nothing.
            RegistryUtils.WriteRegistry(RegPath, "Costing Spreadhseet", Path.Combine(host.Folder, "Gone.xlsx"))

            ' The dialog is left as it opens: the stored settings alone must cause the refusal.
            AssertExportRefused(host, topFile, Sub(f)
                                               End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesToExportWhenCostingIsTickedWithNoCostingSpreadsheetStored()
        Using host As New Host()
            Dim topFile = MakeAssembly(host)
            RegistryUtils.WriteRegistry(RegPath, "Export to Template", False)
            RegistryUtils.WriteRegistry(RegPath, "Include Costing Link", False)
            ' An empty path is stored while costing starts unticked. The dialog then ticks it and
            ' gives a price column, but still has no spreadsheet.
            RegistryUtils.WriteRegistry(RegPath, "Costing Spreadhseet", "")

            AssertExportRefused(host, topFile, Sub(f)
                                                   Host.FindControl(Of CheckBox)(f, "CheckBoxIncludeCostingLink").Checked = True
                                                   Host.FindControl(Of TextBox)(f, "TextBoxPriceColumn").Text = "3"
                                               End Sub)
        End Using
    End Sub

    ''' <summary>Makes the user's changes in the export dialog and clicks Export: refused with the red-entries message, and no workbook written.</summary>
    Private Shared Sub AssertExportRefused(host As Host, topFile As String, change As Action(Of Form))
        ' The dialog is closed after the refused Export so that the click can return. The queued
        ' OK answers the refusal message.
        host.Answer(Sub(f)
                        change(f)
                        Host.ClickButton(f, "Export")
                        f.Close()
                    End Sub)
        host.Answer("OK")
        host.Click("ExportBOMCommand")
        Assert.Equal("Please correct the entries in red before continuing...", host.Messages.Last())
        ' The refusal must leave no workbook beside the assembly.
        Assert.False(System.IO.File.Exists(Path.ChangeExtension(topFile, ".xlsx")))
    End Sub

End Class
