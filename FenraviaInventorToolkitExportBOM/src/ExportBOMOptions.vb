' Options dialog for exporting an Inventor assembly's bill of materials to Excel: it loads the
' user's choices from the current user's registry, shows and validates them, and hands them to
' ProgressForm. GetSettings runs from the constructor, the Load handler copies the fields into the
' controls, and the change handlers copy edits back into the fields only once Initialized is set,
' so Load's own control updates cannot overwrite them. Spreadsheet paths are checked by opening
' them in a hidden Excel instance that is then closed, and killed if it was newly started. Invalid
' entries are flagged by turning a label dark red, and CheckAllEntriesOK refuses the export while
' any enabled, visible watched label is red. On Export the fields are written back to the
' registry, the form closes and ProgressForm is shown with every setting.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.AxHost
Imports Fenravia.Common.NetUtils
Public Class ExportBOMOptions
    ''' <summary>
    ''' Maps OleSavePictureFile from oleaut32, which saves an IPictureDisp to the named file; the
    ''' empty body is how a DllImport method is declared, and PreserveSig:=False turns a failing
    ''' HRESULT into a thrown exception instead of a return value.
    ''' </summary>
    <DllImport("oleaut32.dll", EntryPoint:="OleSavePictureFile", ExactSpelling:=True, SetLastError:=True, PreserveSig:=False)>
    Public Shared Sub SavePictureFromThumbnail(ByVal Picture As stdole.IPictureDisp, <MarshalAs(UnmanagedType.BStr)> ByVal filename As String)
    End Sub
    ''' <summary>
    ''' The running Inventor session; the form reads the active edit document and active view from
    ''' it on load, and reads the active document again in the browse, costing and export code.
    ''' </summary>
    Dim m_application As Inventor.Application = Nothing
    ''' <summary>
    ''' Registry key path under HKEY_CURRENT_USER holding the thirteen stored settings; each field
    ''' below is the form's working copy, and its *RegKey constant is the value name used by both
    ''' GetSettings and SetSettings, so renaming a constant leaves previously stored values unread.
    ''' </summary>
    Dim regPath As String
    Dim exportToTemplate As Boolean
    Const exportToTemplateRegKey As String = "Export to Template"
    Dim includeCostingLink As Boolean
    Const includeCostingLinkRegKey As String = "Include Costing Link"
    Dim costingSpreadsheet As String
    Const costingSpreadsheetRegKey As String = "Costing Spreadhseet"
    Dim exportTemplate As String
    Const exportTemplateRegKey As String = "Export Template"
    Dim exportTemplateStartCellMissing As Boolean
    Dim exportTemplateStartCell As String
    Const exportTemplateStartCellRegKey As String = "Export Template Start Cell"
    Dim priceColumn As String
    Const priceColumnRegKey As String = "Price Column"
    Dim propertyForCosting As String
    Const propertyForCostingRegKey As String = "Property for Costing"
    Dim autoRenumberBOM As Boolean
    Const autoRenumberBOMRegKey As String = "Auto Renumber BOM"
    Dim structured As Boolean
    Const structuredRegKey As String = "Structured"
    Dim partsOnly As Boolean
    Const partsOnlyRegKey As String = "Parts Only"
    Dim includeTitleInfo As Boolean
    Const includeTitleInfoRegKey As String = "Include Title Info"
    Dim bOMCustomizationFile As String
    Const bOMCustomizationFileRegKey As String = "BOM Customization File"
    Dim selectedBOMView As Integer
    Const selectedBOMViewRegKey As String = "Selected BOM View"
    ''' <summary>
    ''' Costing workbook details filled by GetFirstWorksheetInWorkbook when IsCosting is True: the
    ''' first sheet's name and the upper bounds of its used-range array, which equal the row and
    ''' column counts because Excel returns 1-based arrays.
    ''' </summary>
    Dim CostingWorksheetName As String
    Dim CostingWorksheetUsedRangeRows As Integer
    Dim CostingWorksheetUsedRangeColumns As Integer
    ''' <summary>
    ''' Set only in SetTemplateOptions when the template workbook opens; the extension includes the
    ''' leading dot as Path.GetExtension returns it, e.g. ".xlsx".
    ''' </summary>
    Dim TemplateWorksheetName As String
    Dim ExportTemplateExtension As String
    ''' <summary>
    ''' Stay at 0 in this form and are passed unchanged to ProgressForm.
    ''' </summary>
    Dim ColumnShunt As Integer = 0
    Dim RowShunt As Integer = 0
    ''' <summary>
    ''' Guards every change handler: while False, control updates made during Load raise
    ''' CheckedChanged and TextChanged without writing back into the fields, so stored settings are
    ''' not overwritten by their own display.
    ''' </summary>
    Dim Initialized As Boolean = False
    Dim title As String
    ''' <summary>
    ''' Supplies AddinLocation for the default customization file and Showhelp for the help button,
    ''' so it must be set before GetSettings runs.
    ''' </summary>
    Public senderCommand As ExportBOMCommand

    Public Sub New(ByVal app As Inventor.Application, ByVal inputTitle As String, ByVal regArea As String,
                   ByVal bomexportcmd As ExportBOMCommand)

        m_application = app
        title = inputTitle
        regPath = regArea
        senderCommand = bomexportcmd

        ' This call is required by the designer.
        InitializeComponent()
        ' Must follow the senderCommand assignment because GetSettings reads
        ' senderCommand.AddinLocation; the values reach the controls only later, in the Load
        ' handler.
        Me.GetSettings()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub GetSettings()

        ' Each read falls back to the literal default when the value is absent. On a first run
        ' that means no template, the costing link on with an empty costing path, and title info
        ' on, so SetTemplateOptions sets the start cell to A4 and the empty costing path and price
        ' column show red until they are filled in.
        exportToTemplate = RegistryUtils.ReadRegistry(regPath, exportToTemplateRegKey, False, Microsoft.Win32.RegistryHive.CurrentUser)
        includeCostingLink = RegistryUtils.ReadRegistry(regPath, includeCostingLinkRegKey, True, Microsoft.Win32.RegistryHive.CurrentUser)
        costingSpreadsheet = RegistryUtils.ReadRegistry(regPath, costingSpreadsheetRegKey, "", Microsoft.Win32.RegistryHive.CurrentUser)
        exportTemplate = RegistryUtils.ReadRegistry(regPath, exportTemplateRegKey, "", Microsoft.Win32.RegistryHive.CurrentUser)
        exportTemplateStartCell = RegistryUtils.ReadRegistry(regPath, exportTemplateStartCellRegKey, "", Microsoft.Win32.RegistryHive.CurrentUser)
        priceColumn = RegistryUtils.ReadRegistry(regPath, priceColumnRegKey, "", Microsoft.Win32.RegistryHive.CurrentUser)
        autoRenumberBOM = RegistryUtils.ReadRegistry(regPath, autoRenumberBOMRegKey, True, Microsoft.Win32.RegistryHive.CurrentUser)
        structured = RegistryUtils.ReadRegistry(regPath, structuredRegKey, True, Microsoft.Win32.RegistryHive.CurrentUser)
        partsOnly = RegistryUtils.ReadRegistry(regPath, partsOnlyRegKey, False, Microsoft.Win32.RegistryHive.CurrentUser)
        ' The default customization file is bomexport.xml in the add-in's folder.
        bOMCustomizationFile = RegistryUtils.ReadRegistry(regPath, bOMCustomizationFileRegKey,
                                            senderCommand.AddinLocation & "\bomexport.xml", Microsoft.Win32.RegistryHive.CurrentUser)
        ' 2 is the view number RadioButtonStructured stores and 3 the one RadioButtonPartsOnly
        ' stores, so this default matches structured defaulting to True.
        selectedBOMView = RegistryUtils.ReadRegistry(regPath, selectedBOMViewRegKey, 2, Microsoft.Win32.RegistryHive.CurrentUser)
        propertyForCosting = RegistryUtils.ReadRegistry(regPath, propertyForCostingRegKey, "Part Number", Microsoft.Win32.RegistryHive.CurrentUser)
        includeTitleInfo = RegistryUtils.ReadRegistry(regPath, includeTitleInfoRegKey, True, Microsoft.Win32.RegistryHive.CurrentUser)

    End Sub

    ''' <summary>
    ''' Writes every field back under the same value names; called only from ButtonExport_Click
    ''' after validation passes, so cancelling the dialog discards all edits.
    ''' </summary>
    Private Sub SetSettings()

        RegistryUtils.WriteRegistry(regPath, exportToTemplateRegKey, exportToTemplate, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, includeCostingLinkRegKey, includeCostingLink, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, costingSpreadsheetRegKey, costingSpreadsheet, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, exportTemplateRegKey, exportTemplate, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, exportTemplateStartCellRegKey, exportTemplateStartCell, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, priceColumnRegKey, priceColumn, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, autoRenumberBOMRegKey, autoRenumberBOM, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, structuredRegKey, structured, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, partsOnlyRegKey, partsOnly, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, bOMCustomizationFileRegKey, bOMCustomizationFile, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, selectedBOMViewRegKey, selectedBOMView, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, propertyForCostingRegKey, propertyForCosting, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, includeTitleInfoRegKey, includeTitleInfo, Microsoft.Win32.RegistryHive.CurrentUser)

    End Sub

    ''' <summary>
    ''' Refuses to run on an empty or never-saved assembly, centres itself on Inventor's view, then
    ''' pushes the loaded settings into the controls; an early Close leaves Initialized False, so no
    ''' handler acts.
    ''' </summary>
    Private Sub ExportBOMOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Initialized = False

        ' Assumes the document being edited is an assembly; the implicit conversion throws for any
        ' other document type.
        Dim oDoc As Inventor.AssemblyDocument = m_application.ActiveEditDocument
        Dim oDef As Inventor.AssemblyComponentDefinition = oDoc.ComponentDefinition

        If oDef.Occurrences.Count = 0 Then
            MsgBox("There are no components in this assembly - exiting...", vbInformation, title)
            Me.Close()
            Exit Sub
        End If

        ' A saved path is needed because every browse button opens its dialog in the folder of
        ' this document's FullFileName.
        If String.IsNullOrEmpty(oDoc.FullFileName) OrElse oDoc.FileSaveCounter = 0 Then
            MsgBox("This file has Not yet been saved and doesn't exist on disk! - please save it first", vbInformation,
                   title)
            Me.Close()
            Exit Sub
        End If

        'Calculate x/y-coordinates of center of inventor applicationwindow
        Dim InvTop, InvLeft, InvHeight, InvWidth As Long
        With m_application.ActiveView
            ' GetWindowExtents fills the four ByRef values in the order top, left, height, width;
            ' e.g. left 100, width 1600 and a 400-wide form give Me.Left = 100 + 800 - 200 = 700.
            .GetWindowExtents(InvTop, InvLeft, InvHeight, InvWidth)
        End With

        'Set startposition to center of Inventor applicationwindow
        Me.Left = InvLeft + InvWidth / 2 - Me.Width / 2
        Me.Top = InvTop + InvHeight / 2 - Me.Height / 2

        ' A missing customization file is shown in dark red, but CheckAllEntriesOK does not watch
        ' this label, so it does not block the export.
        If IO.File.Exists(bOMCustomizationFile) Then
            Me.LabelSelectedBOMCustomization.Text = Me.TrimInteriorOfString(Me.bOMCustomizationFile, 50)
            ToolTip1.SetToolTip(Me.LabelSelectedBOMCustomization, Me.bOMCustomizationFile)
        Else
            Me.LabelSelectedBOMCustomization.Text = IO.Path.GetFileName(bOMCustomizationFile) & " *CAN'T LOCATE*"
            Me.LabelSelectedBOMCustomization.ForeColor = Color.DarkRed
            ToolTip1.SetToolTip(Me.LabelSelectedBOMCustomization, Me.bOMCustomizationFile)
        End If

        Me.RadioButtonStructured.Checked = structured
        Me.RadioButtonPartsOnly.Checked = partsOnly

        ' Both template radio buttons are set explicitly; their CheckedChanged handlers do nothing
        ' yet because Initialized is still False.
        Me.RadioButtonUseTemplate.Checked = exportToTemplate
        Me.RadioButtonDontUseTemplate.Checked = Not exportToTemplate

        ' In template mode this opens the template in a hidden Excel to find its first sheet, so
        ' loading waits on Excel.
        Me.SetTemplateOptions()

        Me.LabelExportTemplateStartCell.Text = "Start Cell: "
        Me.LabelPriceColumn.Text = "Price Column No: "

        Me.CheckBoxIncludeCostingLink.Checked = includeCostingLink

        'costing options
        Me.SetCostingLinkControlEnable(includeCostingLink)
        ' The costing workbook is opened and the property list built only when the link is on;
        ' otherwise the costing controls stay disabled and the label shows N/A.
        If includeCostingLink = True Then
            Me.ShowCostingSpreadsheet()
            Me.TextBoxPriceColumn.Text = priceColumn
            ' Validates the restored price column and colours its label; an empty stored value
            ' turns it red, which blocks Export until a column is entered.
            Me.CheckIntegerBoxEntry(Me.TextBoxPriceColumn, Me.LabelPriceColumn)

            PopulateComboBox(oDef)

        Else
            Me.LabelCostingSpreadsheet.Text = "Master Cost Spreadsheet: N/A"
        End If

        Me.CheckBoxAutoRenumberBOM.Checked = autoRenumberBOM

        Initialized = True

    End Sub

    ''' <summary>
    ''' Refills the costing-property list from PopulatePropsList, then selects the stored property
    ''' by setting Text; the Catch falls back to Part Number if that assignment throws.
    ''' </summary>
    Public Sub PopulateComboBox(ByVal oDef As Inventor.AssemblyComponentDefinition)

        Dim proparray() As String
        proparray = PopulatePropsList(oDef)
        ComboBoxPropertyForCosting.Items.Clear()
        ComboBoxPropertyForCosting.Items.AddRange(proparray)
        Try
            Me.ComboBoxPropertyForCosting.Text = propertyForCosting
        Catch ex As Exception
            Me.ComboBoxPropertyForCosting.Text = "Part Number"
        End Try

    End Sub

    ''' <summary>
    ''' Starts from nine standard property names and appends each custom property whose value
    ''' converts with CStr; a property whose Value cannot be read or converted throws inside the Try
    ''' and is skipped. The list is sorted but not de-duplicated, so a custom property with a
    ''' standard name appears twice.
    ''' </summary>
    Private Function PopulatePropsList(ByVal oDef As Inventor.AssemblyComponentDefinition) As String()

        'Reads the property names from document and fills the combobox with names which contains strings
        Dim oDocPropertySets As Inventor.PropertySets = oDef.Document.PropertySets

        Dim strTemp As New List(Of String)
        strTemp.Clear()
        strTemp.Add("Description")
        strTemp.Add("Material")
        strTemp.Add("Part Number")
        strTemp.Add("Stock Number")
        strTemp.Add("Vendor")
        strTemp.Add("Comments")
        strTemp.Add("Keywords")
        strTemp.Add("Title")
        strTemp.Add("Category")

        ' The set is looked up by its format ID string; Inventor property collections are 1-based,
        ' hence the loop from 1 to Count.
        Dim oPropSet As Inventor.PropertySet = oDocPropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
        Dim intCounter As Integer = oPropSet.Count
        Dim intCount As Integer

        For intCount = 1 To intCounter
            Try
                Dim oProp As Inventor.Property = oPropSet.Item(intCount)
                Dim sPropName As String = oProp.Name
                ' CStr always yields a String when it succeeds, so the effective test is whether
                ' the conversion throws.
                If TypeOf CStr(oProp.Value) Is String Then
                    strTemp.Add(sPropName)
                End If
            Catch
            End Try
        Next

        strTemp.Sort()
        Return strTemp.ToArray

    End Function

    ''' <summary>
    ''' Brings the template controls and fields in line with exportToTemplate. With a template it
    ''' shows the start-cell box, checks the workbook through GetFirstWorksheetInWorkbook and
    ''' records its first sheet and extension, painting the label black or dark red; without one it
    ''' hides those controls and derives the start cell from includeTitleInfo. Called from Load,
    ''' both template radio buttons, the template browse button and the title-info checkbox.
    ''' </summary>
    Public Sub SetTemplateOptions()

        Dim check As String = exportTemplate
        Dim firstSheetName As String = ""
        If Me.exportToTemplate = True Then
            'Setting the option to export to template - need controls visible
            Me.ButtonOpenTemplateSpreadsheet.Visible = True
            Me.LabelExportTemplateStartCell.Visible = True
            Me.TextBoxExportTemplateStartCell.Visible = True

            ' Once Initialized is True, setting this text raises TextChanged, which validates the
            ' cell and may show a message.
            Me.TextBoxExportTemplateStartCell.Text = exportTemplateStartCell
            ' Opening the workbook is the real check; a file that exists but cannot be opened by
            ' Excel also ends in the dark-red branch.
            If Me.DoesSpreadsheetExist(check) = True AndAlso
               GetFirstWorksheetInWorkbook(check, firstSheetName, False) Then

                exportTemplate = check
                TemplateWorksheetName = firstSheetName
                ExportTemplateExtension = IO.Path.GetExtension(check)
                Me.LabelExportTemplate.ForeColor = Color.Black
                Me.LabelExportTemplate.Text = "Template: " & TrimInteriorOfString(exportTemplate, 43)
                ToolTip1.SetToolTip(Me.LabelExportTemplate, exportTemplate)
            Else
                Me.LabelExportTemplate.ForeColor = Color.DarkRed
                Me.LabelExportTemplate.Text = "Template: " & Path.GetFileName(exportTemplate) & " *CAN'T LOCATE*"
                ToolTip1.SetToolTip(Me.LabelExportTemplate, exportTemplate)
            End If

            'Excel templates already have the title block infornmation done - disable the option to do it with VBA
            Me.includeTitleInfo = False
            ' Unchecking here raises CheckedChanged, which after load sets includeTitleInfo and
            ' calls this method again; the second pass finds the box already unchecked, so the
            ' re-entry stops after one level. This False is also what SetSettings stores after a
            ' template export.
            Me.CheckBoxIncludeTitleInfo.Checked = Me.includeTitleInfo
            Me.CheckBoxIncludeTitleInfo.Visible = False

        Else
            Me.LabelExportTemplate.ForeColor = Color.Black
            Me.LabelExportTemplate.Text = "Template: Blank Excel Spreadsheet..."
            Me.LabelExportTemplateStartCell.Visible = False
            Me.TextBoxExportTemplateStartCell.Visible = False
            Me.ButtonOpenTemplateSpreadsheet.Visible = False
            Me.CheckBoxIncludeTitleInfo.Enabled = True
            Me.CheckBoxIncludeTitleInfo.Visible = True
            Me.CheckBoxIncludeTitleInfo.Checked = Me.includeTitleInfo
            ' Row 4 when title info is included and row 1 otherwise; with a template the start
            ' cell instead comes from the text box.
            If includeTitleInfo = True Then
                Me.exportTemplateStartCell = "A4"
            Else
                Me.exportTemplateStartCell = "A1"
            End If
        End If

    End Sub

    ''' <summary>
    ''' File.Exists returns False for an empty or Nothing path, so an unset setting counts as
    ''' missing.
    ''' </summary>
    Public Function DoesSpreadsheetExist(ByVal FN) As Boolean

        If IO.File.Exists(FN) Then
            DoesSpreadsheetExist = True
        Else
            DoesSpreadsheetExist = False
        End If

    End Function

    ''' <summary>
    ''' Shortens a long path to exactly MaxLength characters by keeping the first 10, inserting 15
    ''' dots and keeping the tail. E.g. a 60-character path with MaxLength 43 loses 60 - 43 + 15 =
    ''' 32 characters from index 10, leaving 28, and the dots bring it back to 43. Remove needs 10
    ''' plus that count to fit in the string, which holds whenever MaxLength is at least 25, as the
    ''' 30, 43 and 50 used here are.
    ''' </summary>
    Public Function TrimInteriorOfString(ByVal InputString As String, ByVal MaxLength As Integer) As String

        Dim numperiods As Integer = 15
        Dim stringOfDots As String = ""
        Dim outputstring As String = ""
        If InputString.Length > MaxLength Then
            For i = 1 To numperiods
                stringOfDots &= "."
            Next

            InputString = InputString.Remove(10, InputString.Length - MaxLength + numperiods)
            outputstring = InputString.Insert(10, stringOfDots)
            Return outputstring
        Else
            Return InputString
        End If

    End Function

    ''' <summary>
    ''' Closes the form first and then builds ProgressForm from the fields, which stay readable
    ''' after Close; the argument order must match ProgressForm's constructor, and the active
    ''' document is read from Inventor at this moment.
    ''' </summary>
    Public Sub ExportBOMCode()

        'exit the form so variables are set
        Me.Close()
        Dim progresForm As ProgressForm = New ProgressForm(m_application, title, exportToTemplate,
                                     includeCostingLink, costingSpreadsheet, exportTemplate,
                                     exportTemplateStartCellMissing, exportTemplateStartCell,
                                     priceColumn, propertyForCosting, autoRenumberBOM, structured,
                                     partsOnly, bOMCustomizationFile, selectedBOMView, CostingWorksheetName,
                                     CostingWorksheetUsedRangeRows, CostingWorksheetUsedRangeColumns,
                                     TemplateWorksheetName, ColumnShunt, RowShunt, m_application.ActiveEditDocument,
                                     False, includeTitleInfo, ExportTemplateExtension)

        'call the code to generate the BOM Export, moving the main code to a new module to avoid conversion issues.
        progresForm.Show()

    End Sub

    ''' <summary>
    ''' InitialDirectory is the folder of StartFolder, which callers pass as the active document's
    ''' full file name; an empty string is returned on cancel, and each caller checks for it before
    ''' using the result.
    ''' </summary>
    Public Function BrowseForFile(ByVal StartFolder As String, ByVal Prompt As String, ByVal Filter As String) As String

        'Get the file name and path

        Dim strFileName As String = ""
        Dim dlgOpenFile As New OpenFileDialog With {
            .Title = Prompt,
            .InitialDirectory = IO.Path.GetDirectoryName(StartFolder),
            .Filter = Filter,
            .FilterIndex = 1,
            .RestoreDirectory = False,
            .Multiselect = False}

        If dlgOpenFile.ShowDialog = DialogResult.OK Then
            strFileName = dlgOpenFile.FileName
        Else
            Return ""
        End If

        'Read the selected file name and path to strFileName
        Return strFileName

    End Function

    ''' <summary>
    ''' Reports a file as open when it cannot be opened for exclusive read; any exception counts, so
    ''' a missing file or denied access also returns True. A stream that was obtained is closed in
    ''' Finally.
    ''' </summary>
    Public Shared Function IsFileAlreadyOpen(ByRef sName As String) As Boolean

        Dim objFileStream As System.IO.FileStream = Nothing
        Dim FileAlreadyOpen As Boolean = False

        Try
            objFileStream =
                System.IO.File.Open(sName, System.IO.FileMode.Open,
                                    System.IO.FileAccess.Read, System.IO.FileShare.None)
        Catch ex As Exception
            FileAlreadyOpen = True
        Finally
            If Not IsNothing(objFileStream) Then
                objFileStream.Close()
            End If
        End Try

        Return FileAlreadyOpen

    End Function

    Public Shared Function GetExcelColName(ByVal ColNumber As Integer) As String

        'this converts the number of a column into that of an excel column code
        ' useful for indexing into workheets

        Dim iCol As Integer = ColNumber
        GetExcelColName = String.Empty

        ' Bijective base 26: for 28 the remainder is 27 Mod 26 = 1, giving 'B', and (28 - 1) / 26
        ' = 1.04 rounds to 1 on assignment to the Integer; 1 then gives 'A', so the result is
        ' "AB". The division always lands on q + 1/26, so rounding gives q. Zero or negative input
        ' returns an empty string.
        Do While (iCol > 0)
            Dim iCurrentChar As Integer = (iCol - 1) Mod 26
            GetExcelColName = Convert.ToChar(65 + iCurrentChar).ToString() + GetExcelColName
            iCol = (iCol - iCurrentChar) / 26
        Loop

    End Function

    ''' <summary>
    ''' Snapshots running Excel processes as a dictionary keyed by process ID text with every value
    ''' 0; GetFirstWorksheetInWorkbook compares two snapshots by key to find the instance it
    ''' started.
    ''' </summary>
    Public Shared Function GetExcelProcesses()

        Dim processName As String = "EXCEL"
        Dim processIDs As Dictionary(Of String, Byte) = New Dictionary(Of String, Byte)()

        Dim processList As Process() = Process.GetProcesses()

        For Each p As Process In processList
            ' ToUpper with Contains matches any process whose name includes EXCEL, in any case.
            ' Keys are process IDs as strings. A process that has exited since the list was taken
            ' has no name to read and is skipped.
            Try
                If (p.ProcessName.ToUpper().Contains(processName)) Then
                    processIDs.Add(p.Id.ToString, 0)
                End If
            Catch ex As InvalidOperationException
            End Try
        Next

        Return processIDs

    End Function

    Private Sub RadioButtonUseTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonUseTemplate.CheckedChanged

        ' This handler and RadioButtonDontUseTemplate's both fire on one toggle and set
        ' exportToTemplate to the same result, so SetTemplateOptions runs twice per switch.
        If Me.Initialized = True Then
            'call set template function with radio button setting
            Me.exportToTemplate = sender.checked
            Me.SetTemplateOptions()
            Me.ButtonBrowseExportTemplate.Enabled = sender.Checked
            Me.LabelExportTemplateStartCell.Enabled = sender.Checked
            Me.TextBoxExportTemplateStartCell.Enabled = sender.Checked
        End If

    End Sub

    Private Sub ButtonBrowseExportTemplate_Click(sender As Object, e As EventArgs) _
        Handles ButtonBrowseExportTemplate.Click

        'call the browse routine
        Dim excelpath As String = ""
        If Me.Initialized = True Then
            excelpath = BrowseForFile(m_application.ActiveEditDocument.FullFileName,
                                      "Please select Excel spreadsheet for template", "Excel Files (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm")
            'call set template function with picked spreadsheet
            If Not excelpath = "" Then
                LabelExportTemplate.Text = "Template: " & TrimInteriorOfString(excelpath, 43)
                ToolTip1.SetToolTip(LabelExportTemplate, excelpath)
                exportTemplate = excelpath
                ' SetTemplateOptions opens the chosen workbook again and replaces the label just
                ' set, turning it dark red if Excel cannot open it.
                Me.SetTemplateOptions()
            Else
                ' Cancelling keeps the previous exportTemplate and the label's current colour, so
                ' the export check still sees the earlier state.
                LabelExportTemplate.Text = "Please browse for template..."
            End If
        End If

    End Sub

    Private Sub RadioButtonDontUseTemplate_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RadioButtonDontUseTemplate.CheckedChanged

        If Me.Initialized = True Then
            'call set template function with radio button setting
            Me.exportToTemplate = Not sender.checked
            Me.ButtonBrowseExportTemplate.Enabled = Not sender.Checked
            Me.SetTemplateOptions()
        End If

    End Sub

    Private Sub CheckBoxIncludeCostingLink_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CheckBoxIncludeCostingLink.CheckedChanged

        If Me.Initialized = True Then
            'call set template function with pencil setting
            Me.includeCostingLink = sender.Checked
            Me.SetCostingLinkControlEnable(sender.checked)
            ' Validating the price box may colour its label or show a message; when it passes, the
            ' box is refilled from the stored priceColumn.
            If Me.CheckIntegerBoxEntry(Me.TextBoxPriceColumn, Me.LabelPriceColumn) = True Then
                Me.TextBoxPriceColumn.Text = priceColumn
            End If
            If sender.Checked = True Then
                Me.ShowCostingSpreadsheet()
                ' The list is built only when the link is switched on, from the document being
                ' edited at that moment.
                PopulateComboBox(m_application.ActiveEditDocument.ComponentDefinition)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the first worksheet of the stored costing spreadsheet and shows the file in its label:
    ''' black when found, dark red (which blocks the export) when it can't be located.
    ''' </summary>
    Private Sub ShowCostingSpreadsheet()
        Dim firstCostingSheetName As String = ""
        If Me.DoesSpreadsheetExist(costingSpreadsheet) = True AndAlso
           Me.GetFirstWorksheetInWorkbook(costingSpreadsheet, firstCostingSheetName, True) Then

            ' The sheet name changes only on success; the same call also refreshes the used-range
            ' row and column counts.
            Me.CostingWorksheetName = firstCostingSheetName
            Me.LabelCostingSpreadsheet.ForeColor = Color.Black
            Me.LabelCostingSpreadsheet.Text = "Master Cost Spreadsheet: " & TrimInteriorOfString(
                                                  IO.Path.GetFileName(costingSpreadsheet), 30)
        Else
            Me.LabelCostingSpreadsheet.ForeColor = Color.DarkRed
            Me.LabelCostingSpreadsheet.Text = "Master Cost Spreadsheet: " & Path.GetFileName(costingSpreadsheet) &
                                              " *CAN'T LOCATE*"
        End If
        ToolTip1.SetToolTip(Me.LabelCostingSpreadsheet, costingSpreadsheet)
    End Sub

    ''' <summary>
    ''' Disabled labels are ignored by CheckAllEntriesOK, so switching the link off also lifts any
    ''' red costing errors from the export check.
    ''' </summary>
    Public Sub SetCostingLinkControlEnable(ByVal Enbld As Boolean)

        Me.ButtonBrowseCostingSpreadsheet.Enabled = Enbld
        Me.LabelCostingSpreadsheet.Enabled = Enbld
        Me.LabelPriceColumn.Enabled = Enbld
        Me.ButtonOpenCostingSpreadsheet.Enabled = Enbld
        Me.ComboBoxPropertyForCosting.Enabled = Enbld
        Me.LabelCostingProperty.Enabled = Enbld
        TextBoxPriceColumn.Enabled = Enbld

    End Sub

    Private Sub ButtonBrowseCostingSpreadsheet_Click(sender As Object, e As EventArgs) _
        Handles ButtonBrowseCostingSpreadsheet.Click

        'call the browse routine
        Dim excelpath As String = ""
        Dim firstCostingSheetName As String = ""
        If Me.Initialized = True Then
            excelpath = BrowseForFile(m_application.ActiveEditDocument.FullFileName, "Please select Excel spreadsheet for costing link",
                                      "Excel Files (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm")

            'call set template function with picked spreadsheet
            If Not excelpath = "" Then
                ' The picked file is checked by opening it in Excel; only on success do
                ' costingSpreadsheet and CostingWorksheetName change, so a failed pick keeps the
                ' old path stored but turns the label red, which blocks Export until a good file
                ' is chosen.
                If Me.DoesSpreadsheetExist(excelpath) = True AndAlso
                   Me.GetFirstWorksheetInWorkbook(excelpath, firstCostingSheetName, True) Then
                    Me.LabelCostingSpreadsheet.ForeColor = Color.Black
                    LabelCostingSpreadsheet.Text = "Master Cost Spreadsheet: " & TrimInteriorOfString(IO.Path.GetFileName(excelpath), 30)
                    ToolTip1.SetToolTip(Me.LabelCostingSpreadsheet, excelpath)
                    costingSpreadsheet = excelpath
                    CostingWorksheetName = firstCostingSheetName
                Else
                    Me.LabelCostingSpreadsheet.ForeColor = Color.DarkRed
                    LabelCostingSpreadsheet.Text = "Master Cost Spreadsheet: " & Path.GetFileName(excelpath) & " *CAN'T LOCATE*"
                    ToolTip1.SetToolTip(LabelCostingSpreadsheet, excelpath)
                End If
            Else
                LabelCostingSpreadsheet.Text = "Please browse for costing spreadsheet..."
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens SS in a new hidden Excel instance, returns its first sheet's name through WSName and,
    ''' for a costing workbook, stores the used-range size in the class fields. It returns True only
    ''' when every step through the second process snapshot succeeds; failures inside the outer Try
    ''' return False without a message. Finally closes the workbook, quits Excel and kills the
    ''' process this call started, each in its own Try because any of them may be Nothing or already
    ''' gone.
    ''' </summary>
    Public Function GetFirstWorksheetInWorkbook(ByVal SS As String, ByRef WSName As String, ByVal IsCosting As Boolean) _
        As Boolean

        'Declare Excel as the Application, Workbook and Worksheet Objects

        Dim preExcelList As New Generic.Dictionary(Of String, Byte)
        ' The snapshot must be taken before Excel is created, because the later comparison treats
        ' every Excel ID missing from it as the instance started here.
        Try
            preExcelList = GetExcelProcesses()
        Catch
            MsgBox("Error encountered - couldn't access an Excel application on this machine." & vbLf & vbLf &
                   "Please ensure Excel is installed, and contact developer @ Fenravia.", vbInformation, title)
            GetFirstWorksheetInWorkbook = False
            Exit Function
        End Try

        Dim newExcel As String = ""

        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Dim objBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            Try
                objExcel = New Microsoft.Office.Interop.Excel.Application
            Catch ex As Exception
                MsgBox("Unable to successfully open Excel on this machine. This may be due to a recent install/uninstall of Excel. Please exit and contact developer." &
                       vbLf & vbLf & "Full error message below:" & vbLf & vbLf & ex.Message,
                       vbOKOnly, title)
                ' Exit Function still runs the Finally block, whose Quit and Kill calls fail on
                ' the missing instance and are absorbed.
                GetFirstWorksheetInWorkbook = False
                Exit Function
            End Try

            ' Hidden and with alerts off, so opening the workbook shows nothing and prompts
            ' nothing.
            objExcel.Visible = False
            objExcel.DisplayAlerts = False

            'Set the worksheet we want to pull a range name from
            objBook = objExcel.Workbooks.Open(SS)

            'This will pick up the name of the first Worksheet
            WSName = objBook.Worksheets(1).Name

            'However, the name of the first worksheet has no bearing on
            'the data you need to access from spreadsheet itself!

            If IsCosting = True Then

                ' Reads the whole used range in one call as a 2-D array. If its bounds cannot be
                ' read, fixed fallbacks of 20000 rows and 20 columns are stored and a message
                ' names the sheet.
                Dim CostingData(,) As Object = objBook.Worksheets(1).UsedRange.Value
                Try
                    CostingWorksheetUsedRangeRows = CostingData.GetUpperBound(0)
                    CostingWorksheetUsedRangeColumns = CostingData.GetUpperBound(1)
                Catch
                    CostingWorksheetUsedRangeRows = 20000
                    CostingWorksheetUsedRangeColumns = 20
                    MsgBox("Unable to read " & WSName & " in the costing spreadsheet that is currently specified")
                End Try

            End If

            Dim postExcelList As Generic.Dictionary(Of String, Byte)
            postExcelList = GetExcelProcesses()

            Dim kvp As KeyValuePair(Of String, Byte)
            ' The first ID absent from the earlier snapshot is taken as the instance created
            ' above.
            For Each kvp In postExcelList
                If preExcelList.ContainsKey(kvp.Key) = False Then
                    newExcel = kvp.Key
                    Exit For
                End If
            Next kvp


            Return True
        Catch ex As Exception
            Return False
        Finally

            '--------------------
            'RELEASE THE OBJECTS
            '--------------------

            'Close and release the objects
            Try
                objBook.Close()
            Catch
            End Try

            Try
                objExcel.Quit()
            Catch

            End Try

            Try
                ' newExcel only holds a process that appeared after Excel was created and was missing
                ' from the earlier snapshot, so Excel sessions the user already had are never
                ' killed. When no such process was found, newExcel is empty, this call throws, and
                ' the empty Catch absorbs it.
                Process.GetProcessById(newExcel).Kill()
            Catch

            End Try

        End Try

    End Function

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    Private Sub ButtonExport_Click(sender As Object, e As EventArgs) Handles ButtonExport.Click

        ' The button is disabled while validation, registry writes and ProgressForm creation run,
        ' and is re-enabled afterwards on both paths.
        sender.Enabled = False

        If CheckAllEntriesOK() = False Then
            MsgBox("Please correct the entries in red before continuing...", vbOKOnly, title)
            sender.Enabled = True
            Exit Sub
        End If

        ' Settings are saved before the form closes and ProgressForm starts, so the choices
        ' persist for the next run.
        Me.SetSettings()
        Me.ExportBOMCode()
        sender.enabled = True

    End Sub

    ''' <summary>
    ''' Watches four labels, and a label counts only when it is enabled, visible and dark red. E.g.
    ''' with the costing link off the costing labels are disabled and ignored, and without a
    ''' template the start-cell label is hidden.
    ''' </summary>
    Public Function CheckAllEntriesOK() As Boolean

        Dim lb As Label = Nothing
        Dim labelList As New List(Of Label)
        With labelList
            .Add(Me.LabelCostingSpreadsheet)
            .Add(Me.LabelExportTemplate)
            .Add(Me.LabelExportTemplateStartCell)
            .Add(Me.LabelPriceColumn)
        End With

        For Each lb In labelList
            If lb.Enabled = True AndAlso lb.Visible = True AndAlso lb.ForeColor = Color.DarkRed Then
                CheckAllEntriesOK = False
                Exit Function
            End If
        Next

        CheckAllEntriesOK = True

    End Function

    Private Sub GroupBoxTemplate_Enter(sender As Object, e As EventArgs) Handles GroupBoxTemplate.Enter

    End Sub

    Private Sub ButtonOpenTemplateSpreadsheet_Click(sender As Object, e As EventArgs) _
    Handles ButtonOpenTemplateSpreadsheet.Click

        ' Dark red on the label is the same missing-file marker the export check uses, so no Excel
        ' is started for a path known to fail.
        If Not LabelExportTemplate.ForeColor = Color.DarkRed Then
            Dim objExcel As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Try
                Try
                    objExcel = New Microsoft.Office.Interop.Excel.Application
                Catch ex As Exception
                    MsgBox("Unable to successfully open Excel on this machine. This may be due to a recent install/uninstall of Excel. Please exit and contact developer." &
                           vbLf & vbLf & "Full error message below:" & vbLf & vbLf & ex.Message,
                           vbOKOnly, title)
                    Exit Sub
                End Try

                'Set the worksheet we want to pull a range name from
                objSheet = objExcel.Workbooks.Open(exportTemplate).Worksheets(1)

                ' The instance is shown and left running for the user; it is not closed here.
                ' If the workbook cannot be opened, the hidden instance is quit.
                objExcel.Visible = True
            Catch ex As Exception
                MsgBox("Unable to open " & exportTemplate & vbLf & vbLf & ex.Message, vbInformation, title)
                Try
                    objExcel.Quit()
                    Marshal.ReleaseComObject(objExcel)
                Catch
                End Try
            End Try

        Else
            MsgBox(
                "The Excel template specified for the export is currently missing or not specified - please find it using the browse button")
        End If

    End Sub

    Private Sub ButtonOpenCostingSpreadsheet_Click(sender As Object, e As EventArgs) _
        Handles ButtonOpenCostingSpreadsheet.Click

        ' Same flow as the template button, for costingSpreadsheet; on success the instance is
        ' shown and left running for the user.
        If Not LabelCostingSpreadsheet.ForeColor = Color.DarkRed Then

            Dim objExcel As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Try
                Try
                    objExcel = New Microsoft.Office.Interop.Excel.Application
                Catch ex As Exception
                    MsgBox("Unable to successfully open Excel on this machine. This may be due to a recent install/uninstall of Excel. Please exit and contact developer." &
                           vbLf & vbLf & "Full error message below:" & vbLf & vbLf & ex.Message,
                           vbOKOnly, title)
                    Exit Sub
                End Try

                'Set the worksheet we want to pull a range name from
                objSheet = objExcel.Workbooks.Open(costingSpreadsheet).Worksheets(1)

                objExcel.Visible = True
            Catch ex As Exception
                MsgBox("Unable to open " & costingSpreadsheet & vbLf & vbLf & ex.Message, vbInformation, title)
                Try
                    objExcel.Quit()
                    Marshal.ReleaseComObject(objExcel)
                Catch
                End Try
            End Try

        Else
            MsgBox(
                "The Excel template specified for the costing link is currently missing or not specified - please find it using the browse button")
        End If

    End Sub

    Private Sub TextBoxExportTemplateStartCell_TextChanged(sender As Object, e As EventArgs) _
        Handles TextBoxExportTemplateStartCell.TextChanged

        ' Stores the text only when it validates, so a rejected keystroke leaves
        ' exportTemplateStartCell at its last good value. Validation may itself shorten the text,
        ' which raises TextChanged again on the shortened value.
        If Me.Initialized = True AndAlso CheckExcelCellTextBoxEntry(Me.TextBoxExportTemplateStartCell,
                                                                    Me.LabelExportTemplateStartCell) = True Then
            exportTemplateStartCell = sender.Text
        End If

    End Sub

    ''' <summary>
    ''' A letter-only entry such as "AC" is a column without a row; it passes
    ''' CheckExcelCellTextBoxEntry so typing can continue, and it is flagged red here when the box
    ''' loses focus.
    ''' </summary>
    Public Function IsPartialEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean

        If TB.Text Like "[A-Z]" OrElse TB.Text Like "[A-Z][A-Z]" Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Selects all text so the next keystroke replaces the rejected entry, and resets the
    ''' background colour.
    ''' </summary>
    Private Sub HighlightText1(ByRef Sender As TextBox)

        Sender.Select()
        Sender.SelectionStart = 0
        Sender.SelectionLength = Sender.Text.Length
        Sender.BackColor = SystemColors.Window

    End Sub

    Private Function CheckIfEntryOk(ByVal Entry As String) As Boolean
        ' The character class matches any one of the listed punctuation marks; "A1" gives True and
        ' "A.1" False.
        Dim charToTest As String = "[`~!@#$%^&*()+={}\[\]\\|:;""'<>,.?/]"
        Dim tmpRgx As New System.Text.RegularExpressions.Regex(charToTest)
        Dim AreInvalidChars As Boolean
        AreInvalidChars = tmpRgx.IsMatch(Entry)
        Return Not AreInvalidChars
    End Function

    Private Sub TextBoxExportTemplateStartCell_Leave(sender As Object, e As EventArgs) _
        Handles TextBoxExportTemplateStartCell.Leave

        ' Final check on focus loss: the label ends black only for a complete cell of one or two
        ' letters followed by one or two digits.
        If Me.CheckExcelCellTextBoxEntry(Me.TextBoxExportTemplateStartCell, Me.LabelExportTemplateStartCell) = False Then
            Me.LabelExportTemplateStartCell.ForeColor = Color.DarkRed

        Else
            If Me.IsPartialEntry(Me.TextBoxExportTemplateStartCell, Me.LabelExportTemplateStartCell) = True Then
                Me.LabelExportTemplateStartCell.ForeColor = Color.DarkRed
            Else
                Me.LabelExportTemplateStartCell.ForeColor = Color.Black
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts one or two letters followed by up to two digits (in Like, # is any digit), so the
    ''' largest cell is ZZ99. Three letters, or a letter and three digits, are refused as too high
    ''' and lose the last character: "A100" becomes "A10". Anything else shows the format message
    ''' and is also shortened by one character. An empty box only turns the label red, with no
    ''' message.
    ''' </summary>
    Public Function CheckExcelCellTextBoxEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean

        If TB.Text = "" Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return False
        Else

            RelatedLabel.ForeColor = Color.Black

            If TB.Text Like "[A-Z][A-Z][A-Z]" OrElse TB.Text Like "[A-Z]###" OrElse
                TB.Text Like "[A-Z][A-Z]###" Then

                MsgBox("Start cells that high are not permitted!", vbInformation, title)
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                HighlightText1(TB)
                Return False

            ElseIf TB.Text Like "[A-Z]" OrElse TB.Text Like "[A-Z][A-Z]" OrElse TB.Text Like "[A-Z]#" OrElse
                   TB.Text Like "[A-Z]##" OrElse TB.Text Like "[A-Z][A-Z]#" OrElse TB.Text Like "[A-Z][A-Z]##" Then
                RelatedLabel.ForeColor = Color.Black

            Else
                MsgBox("Entry is not valid - please enter the start cell for Excel export in the format 'E5' or 'AC24'", vbInformation, title)
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                HighlightText1(TB)
                Return False
            End If

            Dim NameLength As Integer = 4
            If CheckIfEntryOk(TB.Text) = False Then
                MsgBox("Invalid character(s)......", vbInformation, title)
                RelatedLabel.ForeColor = Color.DarkRed
                Return False
            ElseIf Len(TB.Text) > NameLength Then
                MsgBox("Name of cell is too long - " & CStr(NameLength) & " characters permitted...", vbInformation, title)
                TB.Text = TB.Text.ToString.Remove(NameLength)
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                RelatedLabel.ForeColor = Color.DarkRed
                HighlightText1(TB)
                Return False
            Else
                Return True

            End If


        End If

    End Function

    ''' <summary>
    ''' Accepts column numbers 1 to 99. "0" is refused and cleared, three- or four-digit numbers are
    ''' refused and lose their last digit ("120" becomes "12"), and anything else, such as "05" or
    ''' "x", keeps its text but shows a message and turns the label red. An empty box only turns the
    ''' label red.
    ''' </summary>
    Public Function CheckIntegerBoxEntry(ByRef TB As TextBox, ByRef RelatedLabel As Label) As Boolean

        If TB.Text = "" Then
            RelatedLabel.ForeColor = Color.DarkRed
            Return False
        Else
            RelatedLabel.ForeColor = Color.Black
            If TB.Text = "0" Then
                MsgBox("Column number can't be zero...", vbInformation, title)
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                RelatedLabel.ForeColor = Color.DarkRed
                Return False
            ElseIf TB.Text Like "###" OrElse TB.Text Like "####" Then
                MsgBox("Column numbers that high are not permitted!", vbInformation, title)
                TB.Text = TB.Text.Remove(TB.Text.Length - 1)
                HighlightText1(TB)
                Return False
            ElseIf TB.Text Like "[1-9]" OrElse TB.Text Like "[1-9]#" Then
                RelatedLabel.ForeColor = Color.Black
                Return True
            Else
                MsgBox("Entry is not valid - please enter the column number containing the prices as a number - e.g. '6'", vbInformation, title)
                RelatedLabel.ForeColor = Color.DarkRed
                HighlightText1(TB)
                Return False
            End If
        End If

    End Function

    Private Sub TextBoxPriceColumn_Leave(sender As Object, e As EventArgs) Handles TextBoxPriceColumn.Leave

        If Not Me.CheckIntegerBoxEntry(Me.TextBoxPriceColumn, Me.LabelPriceColumn) Then
            ' Colours the text as well as the label, which CheckIntegerBoxEntry has already set.
            Me.TextBoxPriceColumn.ForeColor = Color.DarkRed
        Else
            Me.TextBoxPriceColumn.ForeColor = Color.Black
        End If

    End Sub

    Private Sub TextBoxPriceColumn_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPriceColumn.TextChanged

        ' As with the start cell, only valid text reaches priceColumn.
        If Me.Initialized = True AndAlso Me.CheckIntegerBoxEntry(Me.TextBoxPriceColumn, Me.LabelPriceColumn) = True Then
            priceColumn = sender.Text
        End If

    End Sub

    Private Sub CheckBoxAutoRenumberBOM_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CheckBoxAutoRenumberBOM.CheckedChanged

        If Me.Initialized = True Then
            autoRenumberBOM = sender.Checked
        End If

    End Sub

    Private Sub RadioButtonStructured_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RadioButtonStructured.CheckedChanged

        If Me.Initialized = True Then
            structured = sender.checked
            ' Each view radio button stores its own flag and its view number, 2 here and 3 for
            ' parts only.
            selectedBOMView = 2
        End If

    End Sub

    Private Sub RadioButtonPartsOnly_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RadioButtonPartsOnly.CheckedChanged

        If Me.Initialized = True Then
            partsOnly = sender.checked
            selectedBOMView = 3
        End If

    End Sub

    ''' <summary>
    ''' Stores the picked path even when it cannot be found; the label then shows N/A in dark red,
    ''' which CheckAllEntriesOK does not watch, so Export still proceeds.
    ''' </summary>
    Private Sub ButtonBOMCustomizationPick_Click(sender As Object, e As EventArgs) _
        Handles ButtonBOMCustomizationPick.Click

        'call the browse routine
        Dim BOMLayoutFile As String = ""
        'allow flow of program in the case of a invalid BOM layout file to be clicked.

        If Me.Initialized = True Then
            BOMLayoutFile = BrowseForFile(m_application.ActiveEditDocument.FullFileName, "Please select XML File to define the BOM format.",
                                      "XML Files (*.xml)|*.xml")

            If Not BOMLayoutFile = "" Then

                If IO.File.Exists(BOMLayoutFile) = True Then
                    Me.LabelSelectedBOMCustomization.Text = Me.TrimInteriorOfString(BOMLayoutFile, 50)
                    Me.LabelSelectedBOMCustomization.ForeColor = Color.Black
                Else
                    Me.LabelSelectedBOMCustomization.Text = "N/A"
                    Me.LabelSelectedBOMCustomization.ForeColor = Color.DarkRed

                End If
                ToolTip1.SetToolTip(Me.LabelSelectedBOMCustomization, BOMLayoutFile)
                bOMCustomizationFile = BOMLayoutFile
            End If

        End If

    End Sub

    Private Sub ComboBoxPropertyForCosting_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ComboBoxPropertyForCosting.SelectedIndexChanged

        ' Only list selections are stored; text typed into the box without changing the selected
        ' index is not.
        If Me.Initialized = True Then
            Me.propertyForCosting = sender.Text
        End If

    End Sub

    Private Sub CheckBoxIncludeTitleInfo_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CheckBoxIncludeTitleInfo.CheckedChanged

        If Me.Initialized = True Then
            includeTitleInfo = sender.Checked
            ' Running SetTemplateOptions again moves the start cell between A1 and A4 when no
            ' template is used.
            Me.SetTemplateOptions()
        End If

    End Sub

    Private Sub GroupBoxBOMLayout_Enter(sender As Object, e As EventArgs) Handles GroupBoxBOMLayout.Enter

    End Sub

    Private Sub HelpInfoButton_Click(sender As Object, e As EventArgs) Handles HelpInfoButton.Click

        ' Any failure from Showhelp is absorbed, so the dialog stays open.
        Try
            Me.senderCommand.Showhelp()
        Catch

        End Try

    End Sub

End Class
