''' <summary>
''' Writes the assembly's BOM to Excel while showing its progress: the chosen BOM view, row by row,
''' into a new workbook or into the chosen template from its start cell, with the title info and the
''' costing prices when asked, saved beside the assembly. The export runs when the form is shown.
''' </summary>
Public Class ProgressForm

    Dim m_application As Inventor.Application
    Dim title As String
    Dim exportToTemplate As Boolean
    Dim includeCostingLink As Boolean
    Dim costingSpreadsheet As String
    Dim exportTemplate As String
    Dim exportTemplateStartCellMissing As Boolean
    Dim exportTemplateStartCell As String
    Dim priceColumn As String
    Dim propertyForCosting As String
    Dim autoRenumberBOM As Boolean
    Dim structured As Boolean
    Dim partsOnly As Boolean
    Dim bOMCustomizationFile As String
    Dim selectedBOMView As Integer
    Dim CostingWorksheetName As String
    Dim CostingWorksheetUsedRangeRows As Integer
    Dim CostingWorksheetUsedRangeColumns As Integer
    Dim TemplateWorksheetName As String
    Dim ColumnShunt As Integer
    Dim RowShunt As Integer
    Dim oDoc As Inventor.AssemblyDocument
    Dim excelVisible As Boolean
    Dim includeTitleInfo As Boolean
    Dim ExportTemplateExtension As String

    ''' <summary>The iProperties written as title info above the BOM in a blank workbook, one a row.</summary>
    Shared ReadOnly TitleInfoProperties As String() = {"Part Number", "Description", "Revision Number"}

    Public Sub New(ByVal app As Inventor.Application, ByVal inputTitle As String, ByVal exportToTemplate As Boolean,
                   ByVal includeCostingLink As Boolean, ByVal costingSpreadsheet As String, ByVal exportTemplate As String,
                   ByVal exportTemplateStartCellMissing As Boolean, ByVal exportTemplateStartCell As String,
                   ByVal priceColumn As String, ByVal propertyForCosting As String, ByVal autoRenumberBOM As Boolean,
                   ByVal structured As Boolean, ByVal partsOnly As Boolean, ByVal bOMCustomizationFile As String,
                   ByVal selectedBOMView As Integer, ByVal costingWorksheetName As String,
                   ByVal costingWorksheetUsedRangeRows As Integer, ByVal costingWorksheetUsedRangeColumns As Integer,
                   ByVal templateWorksheetName As String, ByVal columnShunt As Integer, ByVal rowShunt As Integer,
                   ByVal doc As Inventor.AssemblyDocument, ByVal excelVisible As Boolean, ByVal includeTitleInfo As Boolean,
                   ByVal exportTemplateExtension As String)

        m_application = app
        title = inputTitle
        Me.exportToTemplate = exportToTemplate
        Me.includeCostingLink = includeCostingLink
        Me.costingSpreadsheet = costingSpreadsheet
        Me.exportTemplate = exportTemplate
        Me.exportTemplateStartCellMissing = exportTemplateStartCellMissing
        Me.exportTemplateStartCell = exportTemplateStartCell
        Me.priceColumn = priceColumn
        Me.propertyForCosting = propertyForCosting
        Me.autoRenumberBOM = autoRenumberBOM
        Me.structured = structured
        Me.partsOnly = partsOnly
        Me.bOMCustomizationFile = bOMCustomizationFile
        Me.selectedBOMView = selectedBOMView
        Me.CostingWorksheetName = costingWorksheetName
        Me.CostingWorksheetUsedRangeRows = costingWorksheetUsedRangeRows
        Me.CostingWorksheetUsedRangeColumns = costingWorksheetUsedRangeColumns
        Me.TemplateWorksheetName = templateWorksheetName
        Me.ColumnShunt = columnShunt
        Me.RowShunt = rowShunt
        oDoc = doc
        Me.excelVisible = excelVisible
        Me.includeTitleInfo = includeTitleInfo
        Me.ExportTemplateExtension = exportTemplateExtension

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub ProgressForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ExportBOM()
        Catch ex As Exception
            MsgBox("The BOM export failed:" & vbLf & vbLf & ex.Message, vbExclamation, title)
        End Try
        Me.Close()

    End Sub

    Private Sub ShowProgress(ByVal text As String, ByVal value As Integer)

        LabelProgress.Text = text
        m_application.StatusBarText = text
        ProgressBarExport.Value = Math.Min(value, ProgressBarExport.Maximum)
        Me.Refresh()

    End Sub

    Private Sub ExportBOM()

        ' Saved beside the assembly under its name: a template's extension, else .xlsx.
        Dim outputFile As String = IO.Path.ChangeExtension(oDoc.FullFileName, If(exportToTemplate, ExportTemplateExtension, ".xlsx"))
        If IO.File.Exists(outputFile) AndAlso ExportBOMOptions.IsFileAlreadyOpen(outputFile) Then
            MsgBox(outputFile & " is open in another program - please close it and export again.", vbInformation, title)
            Exit Sub
        End If
        If exportToTemplate AndAlso (exportTemplateStartCellMissing OrElse String.IsNullOrEmpty(exportTemplateStartCell)) Then
            MsgBox("No start cell is given for the template - please enter one.", vbInformation, title)
            Exit Sub
        End If

        ShowProgress("Reading the BOM...", 0)
        Dim oBOM As Inventor.BOM = oDoc.ComponentDefinition.BOM
        If IO.File.Exists(bOMCustomizationFile) Then oBOM.ImportBOMCustomization(bOMCustomizationFile)
        If structured Then oBOM.StructuredViewEnabled = True
        If partsOnly Then oBOM.PartsOnlyViewEnabled = True
        ' The form numbers the views as Inventor lists them: 2 structured, 3 parts only.
        Dim oBOMView As Inventor.BOMView = oBOM.BOMViews.Item(If(selectedBOMView = 3, "Parts Only", "Structured"))
        If autoRenumberBOM Then oBOMView.Renumber(1, 1)
        Dim rows As New List(Of Inventor.BOMRow)
        AddRows(oBOMView.BOMRows, rows)
        ProgressBarExport.Maximum = rows.Count + 2

        ' A snapshot of the Excel processes, so that the one started here can be ended afterwards.
        Dim preExcelList As Dictionary(Of String, Byte) = ExportBOMOptions.GetExcelProcesses()
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim newExcel As String = ""
        For Each kvp As KeyValuePair(Of String, Byte) In ExportBOMOptions.GetExcelProcesses()
            If Not preExcelList.ContainsKey(kvp.Key) Then newExcel = kvp.Key : Exit For
        Next

        Try
            objExcel.Visible = excelVisible
            objExcel.DisplayAlerts = False

            ' The costing sheet holds the iProperty values in its first column and the prices in the
            ' price column.
            Dim costing(,) As Object = Nothing
            If includeCostingLink Then
                ShowProgress("Reading the costing spreadsheet...", 1)
                Dim costingBook As Microsoft.Office.Interop.Excel.Workbook = objExcel.Workbooks.Open(costingSpreadsheet)
                costing = costingBook.Worksheets(CostingWorksheetName).Range("A1",
                              ExportBOMOptions.GetExcelColName(CostingWorksheetUsedRangeColumns) & CostingWorksheetUsedRangeRows).Value
                costingBook.Close(False)
            End If

            Dim objBook As Microsoft.Office.Interop.Excel.Workbook
            Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet
            If exportToTemplate Then
                objBook = objExcel.Workbooks.Open(exportTemplate)
                objSheet = objBook.Worksheets(TemplateWorksheetName)
            Else
                objBook = objExcel.Workbooks.Add()
                objSheet = objBook.Worksheets(1)
            End If

            Dim row As Integer = objSheet.Range(exportTemplateStartCell).Row + RowShunt
            Dim col As Integer = objSheet.Range(exportTemplateStartCell).Column + ColumnShunt

            If includeTitleInfo Then
                For i As Integer = 0 To TitleInfoProperties.Length - 1
                    objSheet.Cells(i + 1, 1) = TitleInfoProperties(i)
                    objSheet.Cells(i + 1, 2) = PropertyValue(oDoc, TitleInfoProperties(i))
                Next
            End If

            ' The columns the BOM customization lists, in its order (the shipped one's when it is
            ' missing). A template has its own headings; a blank workbook gets them at the start cell.
            Dim columns As New List(Of String) From {"Item", "QTY", "Part Number", "Description"}
            If IO.File.Exists(bOMCustomizationFile) Then columns = Xml.Linq.XDocument.Load(bOMCustomizationFile).Descendants("Column").Select(Function(c) c.Attribute("Name").Value).ToList()
            Dim headings As New List(Of String)(columns)
            If includeCostingLink Then headings.Add("Price")
            If Not exportToTemplate Then
                For i As Integer = 0 To headings.Count - 1
                    objSheet.Cells(row, col + i) = headings(i)
                Next
                row += 1
            End If

            For n As Integer = 0 To rows.Count - 1
                ShowProgress("Writing row " & (n + 1) & " of " & rows.Count & "...", n + 2)
                Dim oRow As Inventor.BOMRow = rows(n)
                Dim rowDoc As Object = oRow.ComponentDefinitions.Item(1).Document
                For i As Integer = 0 To columns.Count - 1
                    objSheet.Cells(row, col + i) = If(columns(i) = "Item", oRow.ItemNumber, If(columns(i) = "QTY", oRow.ItemQuantity, PropertyValue(rowDoc, columns(i))))
                Next
                If includeCostingLink Then
                    objSheet.Cells(row, col + columns.Count) = LookUpPrice(costing, PropertyValue(rowDoc, propertyForCosting))
                End If
                row += 1
            Next

            ShowProgress("Saving " & IO.Path.GetFileName(outputFile) & "...", rows.Count + 2)
            objBook.SaveAs(outputFile)
            objBook.Close()
        Finally
            Try
                objExcel.Quit()
            Catch
            End Try
            Try
                Process.GetProcessById(newExcel).Kill()
            Catch
            End Try
        End Try

        MsgBox("BOM exported to " & outputFile, vbInformation, title)

    End Sub

    ''' <summary>The rows in the order they show: each sub-assembly's child rows after it.</summary>
    Private Sub AddRows(ByVal bomRows As Inventor.BOMRowsEnumerator, ByVal rows As List(Of Inventor.BOMRow))

        For Each oRow As Inventor.BOMRow In bomRows
            rows.Add(oRow)
            If oRow.ChildRows IsNot Nothing Then AddRows(oRow.ChildRows, rows)
        Next

    End Sub

    ''' <summary>The value of the document's iProperty of that name, from any property set ("" when it has none).</summary>
    Private Function PropertyValue(ByVal doc As Object, ByVal name As String) As String

        For Each oSet As Inventor.PropertySet In doc.PropertySets
            For Each oProp As Inventor.Property In oSet
                If oProp.Name = name Then Return CStr(oProp.Value)
            Next
        Next
        Return ""

    End Function

    ''' <summary>The price beside the first costing row whose first cell is the key; Nothing when none is.</summary>
    Private Function LookUpPrice(ByVal costing(,) As Object, ByVal key As String) As Object

        For r As Integer = 1 To costing.GetUpperBound(0)
            If CStr(costing(r, 1)) = key Then Return costing(r, CInt(priceColumn))
        Next
        Return Nothing

    End Function

End Class
