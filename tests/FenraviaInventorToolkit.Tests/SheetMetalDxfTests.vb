Imports System.IO
Imports System.Windows.Forms
Imports Inventor
Imports Microsoft.Win32

''' <summary>Sheet-metal DXF export (006): one DXF per row of the assembly's sheet-metal parts, with text.</summary>
Public Class SheetMetalDxfTests

    Private Const RegKey As String = "Software\Fenravia\InventorToolkit\DXFFlatPattern"

    ''' <summary>A saved sheet-metal part: a sheet 1 mm thick (or as given, cm), 5 cm wide and 10 cm long for each face; unfolded when asked.</summary>
    Private Shared Function SheetMetalPart(host As Host, name As String, faces As Integer, unfold As Boolean, Optional thickness As Double = 0.1) As String
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject, "", False)
        part.SubType = PartDocument.SheetMetalSubType
        Dim smd As SheetMetalComponentDefinition = part.ComponentDefinition
        If faces > 0 Then
            Dim sheet = host.App.TransientGeometry.CreateBox()
            sheet.MaxPoint = host.App.TransientGeometry.CreatePoint(10 * faces, 5, thickness)
            smd.SurfaceBodies.AddBlock(sheet)
        End If
        If unfold Then smd.Unfold()
        part.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "PN-" & name
        Dim file = Path.Combine(host.Folder, name & ".ipt")
        part.SaveAs(file, False)
        Return file
    End Function

    ''' <summary>The control of that name, its tab brought to the front.</summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Dim c As T = Host.FindControl(Of T)(f, name)
        Dim page = TryCast(c.Parent, TabPage)
        If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
        Return c
    End Function

    <Fact>
    Public Sub ExportsOneDxfPerRowWithTextAndStoresTheSettings()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim m = host.App.TransientGeometry.CreateMatrix()
            Dim bracket = SheetMetalPart(host, "Bracket", 2, True)
            occs.Add(bracket, m)
            occs.Add(bracket, m)
            occs.Add(SheetMetalPart(host, "Plate", 1, False), m)          ' unfolded by the export
            occs.Add(SheetMetalPart(host, "Broken", 0, False), m)         ' can't be unfolded: fails
            occs.Add(SheetMetalPart(host, "Ref", 1, True), m).BOMStructure = BOMStructureEnum.kReferenceBOMStructure
            occs.Add(SheetMetalPart(host, "Hidden", 1, True), m).Visible = False
            asm.SaveAs(Path.Combine(host.Folder, "Frame.iam"), False)

            Dim rows As Integer = -1
            host.Answer(Sub(f)
                            rows = Ctl(Of DataGridView)(f, "DGV").Rows.Count
                            Ctl(Of CheckBox)(f, "CheckBoxAddDXFText").Checked = True
                            Ctl(Of Button)(f, "ButtonLayerSettings").PerformClick()
                            Host.ClickButton(f, "Export")
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer(Sub(f)   ' layer settings: "<" can't be in a layer name
                            Dim outer = Ctl(Of TextBox)(f, "LabelOuterProfileName")
                            outer.Focus()
                            outer.Text = "CUT<"
                            Ctl(Of TextBox)(f, "LabelInnerProfileName").Focus()
                            Ctl(Of Button)(f, "ButtonSaveLayerSettings").PerformClick()
                        End Sub)
            host.Answer("OK")    ' the characters not permitted
            host.Answer("No")    ' don't show the list of files
            host.Answer("No")    ' don't open the export folder
            host.Answer("No")    ' don't view the log
            host.Click("ExportSheetMetalDXFCommand")

            Assert.Equal(3, rows)
            Assert.Contains(host.Messages, Function(t) t.StartsWith("The following characters are not permitted"))
            Assert.Contains(host.Messages, Function(t) t.StartsWith("2 file(s) successfully exported") AndAlso t.Contains("1 file(s) failed"))
            Dim bracketDxf = System.IO.File.ReadAllLines(Path.Combine(host.Folder, "PN-Bracket-2-Quantity.dxf"))
            Dim plateDxf = System.IO.File.ReadAllLines(Path.Combine(host.Folder, "PN-Plate-1-Quantity.dxf"))
            Assert.Equal(4, bracketDxf.Count(Function(l) l = "LINE"))
            Assert.Equal({"CUT", "200.0"}, {bracketDxf(Array.IndexOf(bracketDxf, "LINE") + 4), bracketDxf(Array.IndexOf(bracketDxf, "$EXTMAX") + 2)})
            Assert.Equal("PN-Plate-1-Quantity", plateDxf(Array.IndexOf(plateDxf, "TEXT") + 14))
            Assert.Equal("EOF", plateDxf.Last(Function(l) l.Trim() <> ""))
            Assert.Equal(2, Directory.GetFiles(host.Folder, "*.dxf").Length)
            Using key = Registry.CurrentUser.OpenSubKey(RegKey)
                Assert.Equal("CUT", key.GetValue("OuterProfileName"))
                Assert.Equal("True", CStr(key.GetValue("AddTextInsideDXF")))
            End Using
        End Using
    End Sub

    ''' <summary>Refused on an unsaved assembly, then on one without sheet metal: the next click on a good assembly still exports.</summary>
    <Fact>
    Public Sub ExportsRightAfterBeingRefused()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            Dim refused = Sub()
                              host.Answer(Sub(f)
                                          End Sub)    ' the export form, refusing while it loads
                              host.Answer("OK")
                              host.Click("ExportSheetMetalDXFCommand")
                          End Sub
            host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            refused()
            host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject).SaveAs(Path.Combine(host.Folder, "Bare.iam"), False)
            refused()
            ExportFrame(host, "Plate", 0.1)

            Assert.Contains(host.Messages, Function(t) t.StartsWith("This file has not yet been saved"))
            Assert.Contains(host.Messages, Function(t) t.StartsWith("No sheet metal parts found"))
            Assert.True(System.IO.File.Exists(Path.Combine(host.Folder, "PN-Plate-1-Quantity.dxf")))
        End Using
    End Sub

    ''' <summary>Saves Frame.iam holding one unfolded sheet-metal part.</summary>
    Private Shared Sub SaveFrame(host As Host, partName As String, Optional thickness As Double = 0.1)
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        asm.ComponentDefinition.Occurrences.Add(SheetMetalPart(host, partName, 1, True, thickness), host.App.TransientGeometry.CreateMatrix())
        asm.SaveAs(Path.Combine(host.Folder, "Frame.iam"), False)
    End Sub

    ''' <summary>Saves Frame.iam holding one unfolded sheet-metal part and exports it with the settings stored.</summary>
    Private Shared Sub ExportFrame(host As Host, partName As String, thickness As Double)
        SaveFrame(host, partName, thickness)
        Export(host)
    End Sub

    ''' <summary>Exports the open assembly with the settings stored, handing the form to afterExport once the export has run.</summary>
    Private Shared Sub Export(host As Host, Optional afterExport As Action(Of Form) = Nothing)
        host.Answer(Sub(f)
                        Host.ClickButton(f, "Export")
                        If afterExport IsNot Nothing Then afterExport(f)
                        Host.ClickButton(f, "Cancel")
                    End Sub)
        host.Answer("No")    ' don't show the list of files
        host.Answer("No")    ' don't open the export folder
        host.Answer("No")    ' don't view the log
        host.Click("ExportSheetMetalDXFCommand")
    End Sub

    ''' <summary>Exports the one part of an assembly with the settings stored as given; the lines of the file of that name.</summary>
    Private Shared Function ExportOne(thickness As Double, fileName As String, ParamArray settings As String()) As String()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Using key = Registry.CurrentUser.CreateSubKey(RegKey)
            For i = 0 To settings.Length - 1 Step 2
                key.SetValue(settings(i), settings(i + 1))
            Next
        End Using
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            ExportFrame(host, "Base", thickness)
            Return System.IO.File.ReadAllLines(Path.Combine(host.Folder, fileName))
        End Using
    End Function

    <Fact>
    Public Sub TheThicknessInTheFileNameCarriesTheDocumentsLengthUnits()
        Dim dxf = ExportOne(0.2, "PN-Base-2.0 mm.dxf", "ExportFileFormat", "[Part NumberPROP[-[ThicknessPROP", "IncludeThicknessUnits", "True", "DecimalPlaces", "1")
        Assert.Equal("EOF", dxf.Last(Function(l) l.Trim() <> ""))
    End Sub

    <Fact>
    Public Sub MergingProfilesWritesTheOutlineAsOneClosedPolyline()
        Dim dxf = ExportOne(0.1, "PN-Base-1-Quantity.dxf", "MergePolylines", "True")
        Assert.DoesNotContain("LINE", dxf)
        Assert.Equal(4, dxf.Count(Function(l) l = "VERTEX"))
    End Sub

    ''' <summary>On a machine whose decimal separator is a comma (de-DE), the text still goes in the middle of the 100 x 50 outline, sized from its diagonal.</summary>
    <Fact>
    Public Sub TextIsPlacedFromTheOutlineWhereTheDecimalSeparatorIsAComma()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Dim dxf As String()
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            dxf = ExportOne(0.1, "PN-Base-1-Quantity.dxf", "AddTextInsideDXF", "True", "DXFTextLocation", "Centre", "DXFTextSizeIsFixed", "False", "DXFTextSizeScaled", "1/10")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim text = Array.IndexOf(dxf, "TEXT")
        ' x 50, baseline 25 + 12 / 2 - 12 = 19, height ceiling(111.8 / 10) = 12
        Assert.Equal({"50", "19", "12"}, {dxf(text + 6), dxf(text + 8), dxf(text + 12)})
    End Sub

    ''' <summary>A forbidden character typed inside a layer name is dropped alone, with one warning.</summary>
    <Fact>
    Public Sub AForbiddenCharacterInsideALayerNameIsDroppedAlone()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            SaveFrame(host, "Plate")
            Dim name As String = Nothing
            host.Answer(Sub(f)
                            Ctl(Of Button)(f, "ButtonLayerSettings").PerformClick()
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer(Sub(f)
                            Dim outer = Ctl(Of TextBox)(f, "LabelOuterProfileName")
                            outer.Text = "OUT<ER"
                            name = outer.Text
                            Ctl(Of Button)(f, "ButtonSaveLayerSettings").PerformClick()
                        End Sub)
            host.Answer("OK")    ' the characters not permitted
            host.Answer("OK")    ' (once more for each character dropped from the end, should it come again)
            host.Answer("OK")
            host.Click("ExportSheetMetalDXFCommand")

            Assert.Equal("OUTER", name)
            Assert.Single(host.Messages, Function(t) t.StartsWith("The following characters are not permitted"))
        End Using
    End Sub

    ''' <summary>A DXF that can't be written (a folder has its name) counts as failed only, and its row is marked failed.</summary>
    <Fact>
    Public Sub AFailedDxfWriteCountsAsFailedOnly()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Registry.CurrentUser.CreateSubKey(RegKey).SetValue("AddTextInsideDXF", "True")
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            asm.ComponentDefinition.Occurrences.Add(SheetMetalPart(host, "Plate", 1, True), host.App.TransientGeometry.CreateMatrix())
            asm.ComponentDefinition.Occurrences.Add(SheetMetalPart(host, "Bracket", 1, True), host.App.TransientGeometry.CreateMatrix())
            asm.SaveAs(Path.Combine(host.Folder, "Frame.iam"), False)
            Directory.CreateDirectory(Path.Combine(host.Folder, "PN-Bracket-1-Quantity.dxf", "x"))
            Dim colours As System.Drawing.Color() = Nothing
            Export(host, Sub(f) colours = Ctl(Of DataGridView)(f, "DGV").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Style.BackColor).ToArray())

            Assert.Contains(host.Messages, Function(t) t.StartsWith("1 file(s) successfully exported") AndAlso t.Contains("1 file(s) failed"))
            Assert.Equal({False, True}, colours.Select(Function(c) c = System.Drawing.Color.Salmon))
        End Using
    End Sub

    ''' <summary>A file-name format saved after a cancelled export names the files of the next export.</summary>
    <Fact>
    Public Sub ANameFormatSavedAfterACancelledExportNamesTheFiles()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Using host As New Host()
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            SaveFrame(host, "Plate")
            host.Answer(Sub(f)
                            Host.ClickButton(f, "Export")
                            Ctl(Of Button)(f, "ButtonBuildFilename").PerformClick()
                            Ctl(Of ComboBox)(f, "ComboBoxFilenameProps").Text = "Part Number"
                            Ctl(Of Button)(f, "ButtonAddProp").PerformClick()
                            Ctl(Of Button)(f, "ButtonSaveFileNameFormat").PerformClick()
                            Host.ClickButton(f, "Export")
                            Host.ClickButton(f, "Cancel")
                        End Sub)
            host.Answer("Cancel")    ' the first export, at the question about the list of files
            host.Answer("OK")        ' the naming format saved
            host.Answer("No")        ' don't show the list of files
            host.Answer("No")        ' don't open the export folder
            host.Answer("No")        ' don't view the log
            host.Click("ExportSheetMetalDXFCommand")

            Assert.Equal({"PN-Plate.dxf"}, Directory.GetFiles(host.Folder, "*.dxf").Select(Function(x) Path.GetFileName(x)))
        End Using
    End Sub

End Class
