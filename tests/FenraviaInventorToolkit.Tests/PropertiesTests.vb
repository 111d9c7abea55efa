Imports System.IO
Imports System.Windows.Forms
Imports Inventor
Imports Microsoft.Win32
Imports Fenravia.InventorToolkit.Properties

''' <summary>Properties (012): automatic properties, set properties with its dynamic form, the definition editor.</summary>
Public Class PropertiesTests
    Implements IDisposable

    ''' <summary>
    ''' Calls Dispose first so each test starts with both registry keys gone, whatever an earlier
    ''' run left behind; xUnit calls Dispose again once the test ends.
    ''' </summary>
    Public Sub New()
        Dispose()
    End Sub

    ''' <summary>The commands keep their options in the registry: each test starts from none.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing False makes a missing key no error, so this is harmless on a clean machine and
        ' when called twice in a row.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Fenravia\InventorToolkit\AutoProperties", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Fenravia\InventorToolkit\SetProperties", False)
    End Sub

    ''' <summary>
    ''' Reads a value from the document's "User Defined Properties" set. The tests use it to check
    ''' what the commands wrote.
    ''' </summary>
    Private Shared Function UserProp(doc As Document, name As String) As Object
        Return doc.PropertySets.Item("User Defined Properties").Item(name).Value
    End Function

    ''' <summary>The dialog's tab of that title, brought to the front as the user does.</summary>
    Private Shared Function Page(f As Form, title As String) As TabPage
        ' Takes the first tab whose text matches exactly. Selecting it through its parent
        ' TabControl makes its controls the visible ones, as a user's click on the tab would.
        Dim tab = Host.FindControls(Of TabPage)(f).First(Function(p) p.Text = title)
        CType(tab.Parent, TabControl).SelectedTab = tab
        Return tab
    End Function

    ''' <summary>Ticks every box on the settings' Automatic Properties tab and confirms.</summary>
    Private Shared Sub TurnOnAutomaticProperties(host As Host)
        host.Answer(Sub(f)
                        ' Only the boxes on that tab are ticked, so options on the other tabs keep
                        ' their stored values.
                        For Each box In Host.FindControls(Of CheckBox)(Page(f, "Automatic Properties"))
                            box.Checked = True
                        Next
                        Host.ClickButton(f, "OK")
                    End Sub)
        ' The handler is registered before the click because the settings form opens during the
        ' click.
        host.Click("SettingsCommand")
    End Sub

    <Fact>
    Public Sub AutoPropertiesWritesPathUnitsMassFlatPatternOnSaveAndViewScaleSheetSizeOnClick()
        Using host As New Host()
            ' The options are turned on before the part exists, so they are already stored when
            ' the part is saved.
            TurnOnAutomaticProperties(host)
            ' With the workspace set to the host's folder, FilePath is expected relative to it. A
            ' part saved in Brackets therefore gives "Brackets\".
            host.App.FileLocations.Workspace = host.Folder
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.SubType = PartDocument.SheetMetalSubType
            Dim sheetMetal = CType(part.ComponentDefinition, SheetMetalComponentDefinition)
            Dim sheet = host.App.TransientGeometry.CreateBox()
            sheet.MaxPoint = host.App.TransientGeometry.CreatePoint(14, 5, 0.2)
            sheetMetal.SurfaceBodies.AddBlock(sheet)
            sheetMetal.Unfold()
            Directory.CreateDirectory(Path.Combine(host.Folder, "Brackets"))
            ' The path-based properties are checked only after a named save and a further Save.
            part.SaveAs(Path.Combine(host.Folder, "Brackets", "B-7.ipt"), False)
            part.Save()

            Assert.Equal("B-7", UserProp(part, "FileName"))
            Assert.Equal("Brackets\", UserProp(part, "FilePath"))
            Assert.Equal("mm", UserProp(part, "Units"))
            Dim params = sheetMetal.Parameters
            ' For the 14 x 5 x 0.2 box: volume is 14 * 5 * 0.2 = 14, area is 2 * (70 + 2.8 + 1) =
            ' 147.6, and the flat pattern keeps the 14 length.
            Assert.Equal(14.0, CDbl(params.Item("Volume").Value), 6)
            Assert.Equal(147.6, CDbl(params.Item("Area").Value), 6)
            Assert.Equal(14.0, CDbl(params.Item("FLAT_PATTERN_EXTENTS_LENGTH").Value), 6)
            Assert.True(params.Item("Mass").ExposedAsProperty)

            Dim drawing As DrawingDocument = host.App.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject)
            drawing.AddReference(part.FullFileName)
            ' The base view's scale of 0.4 is expected to show as the ratio 2:5 once the command
            ' runs.
            drawing.ActiveSheet.DrawingViews.AddBaseView(part, host.App.TransientGeometry.CreatePoint2d(10, 10), 0.4,
                ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineDrawingViewStyle)
            ' The drawing's Scale and Sht Size are checked only after the command is clicked, not
            ' on a save.
            host.Click("AutoPropertiesCommand")
            Assert.Equal("2:5", UserProp(drawing, "Scale"))
            Assert.Equal("A3", UserProp(drawing, "Sht Size"))
        End Using
    End Sub

    <Fact>
    Public Sub AutoPropertiesTreatsASiblingFolderNamedLikeTheWorkspaceAsOutsideIt()
        Using host As New Host()
            TurnOnAutomaticProperties(host)
            ' The workspace is "...\Work" and the part goes in "...\Work2\Parts". The folder's
            ' text starts with the workspace's text, yet it must count as outside it.
            host.App.FileLocations.Workspace = Path.Combine(host.Folder, "Work")
            Dim folder = Path.Combine(host.Folder, "Work2", "Parts")
            Directory.CreateDirectory(folder)
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.SaveAs(Path.Combine(folder, "P-1.ipt"), False)
            part.Save()

            ' The outside-workspace branch: the folder minus its first 3 characters (a drive such as "D:\"), then "\".
            Assert.Equal(folder.Substring(3) & "\", UserProp(part, "FilePath"))
        End Using
    End Sub

    ''' <summary>Sets up the definitions in the design data folder and opens the form on a part.</summary>
    Private Shared Function NewPart(host As Host) As PartDocument
        ' The trailing separator is added to the path. PropertyDef.xml is later read from this
        ' same folder, where the form's definitions live and where the editor writes.
        host.App.FileLocations.DesignDataPath = host.Folder & Path.DirectorySeparatorChar
        Return host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
    End Function

    Private Shared Function Field(f As Form, name As String) As MCDynamicControl
        ' Finds the first dynamic field bound to that property name. The tests use this in place
        ' of control names.
        Return Host.FindControls(Of MCDynamicControl)(f).First(Function(c) c.PropertyName = name)
    End Function

    <Fact>
    Public Sub SetPropertiesWritesTheFormsFieldsAndAppendsATypedListEntry()
        Using host As New Host()
            Dim part = NewPart(host)
            host.Answer(Sub(f)
                            ' The description is typed in lower case; it is expected back as
                            ' "BRACKET", upper-cased by the command.
                            Field(f, "Part Number").TextValue = "BR-100"
                            Field(f, "Description").TextValue = "bracket"
                            ' The user types a finish the list lacks and leaves the field for OK.
                            Dim finish = Host.FindControls(Of DevExpress.XtraEditors.LookUpEdit)(Field(f, "Finish")).Single()
                            f.ActiveControl = finish
                            finish.Text = "Zinc"
                            ' Focus moves to OK before the click, so the lookup's leave handling
                            ' sees "Zinc". The value is then expected both as the property and as
                            ' a new ListEntry in PropertyDef.xml.
                            f.ActiveControl = Host.FindControls(Of Button)(f).First(Function(b) b.Text = "OK")
                            Host.ClickButton(f, "OK")
                        End Sub)
            host.Click("SetPropertiesCommand")

            Assert.Equal("BR-100", part.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value)
            Assert.Equal("BRACKET", part.PropertySets.Item("Design Tracking Properties").Item("Description").Value)
            Assert.Equal("Zinc", UserProp(part, "Finish"))
            Assert.Contains("<ListEntry>Zinc</ListEntry>", System.IO.File.ReadAllText(Path.Combine(host.Folder, "PropertyDef.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub SetPropertiesTakesTheFirstListEntryAndKeepsItWhenReopened()
        Using host As New Host()
            Dim part = NewPart(host)
            part.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "BR-102"
            Dim shipped = Path.Combine(Path.GetDirectoryName(GetType(MCDynamicControl).Assembly.Location), "PropertyDef.xml")
            ' Replace changes every ">EDITLIST<" in the shipped definitions, not only the one for
            ' Finish. The result is written to the design data folder so the form loads it.
            IO.File.WriteAllText(Path.Combine(host.Folder, "PropertyDef.xml"), IO.File.ReadAllText(shipped).Replace(">EDITLIST<", ">LIST<"))   ' Finish a pick-only list
            host.Answer(Sub(f)
                            ' Index 0 is the list's first entry, which the assertions below expect
                            ' to be "Anodised".
                            Host.FindControls(Of DevExpress.XtraEditors.LookUpEdit)(Field(f, "Finish")).Single().SelectedIndex = 0
                            Host.ClickButton(f, "OK")
                        End Sub)
            host.Click("SetPropertiesCommand")
            Assert.Equal("Anodised", UserProp(part, "Finish"))
            ' The form is reopened and confirmed with no edits, which must not clear or change the
            ' stored Finish.
            host.Answer("OK")    ' reopened, nothing changed
            host.Click("SetPropertiesCommand")
            Assert.Equal("Anodised", UserProp(part, "Finish"))
        End Using
    End Sub

    <Fact>
    Public Sub SetPropertiesKeepsTheFormOpenWhileAMandatoryFieldIsEmpty()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim stillOpen As Boolean
            host.Answer(Sub(f)
                            Host.ClickButton(f, "OK")
                            ' Read right after the first OK, while Part Number is still empty. A
                            ' closed form would show Visible as False here.
                            stillOpen = f.Visible
                            Field(f, "Part Number").TextValue = "BR-101"
                            Host.ClickButton(f, "OK")
                        End Sub)
            host.Click("SetPropertiesCommand")

            Assert.True(stillOpen)
            Assert.Equal("BR-101", part.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value)
        End Using
    End Sub

    <Fact>
    Public Sub EditorAddsAListIgnoresAListNameTakenAndWritesTheFileItLoaded()
        Using host As New Host()
            ' Only the design data path matters here. The new part just gives the commands an
            ' active document.
            NewPart(host)
            ' The handlers are queued in the order the forms appear: settings, editor, then one
            ' input box per Add New List click.
            host.Answer(Sub(f)
                            Host.FindControls(Of Button)(Page(f, "Set Properties")).First(Function(b) b.Text = "Edit...").PerformClick()
                            Host.ClickButton(f, "OK")
                        End Sub)
            host.Answer(Sub(editor)
                            Page(editor, "Lists")
                            Host.ClickButton(editor, "Add New List")
                            ' The two clicks each ask for a name, answered below with "Colours"
                            ' then "Finishes". The assertions expect one list added after the one
                            ' already there, with the second name refused as taken.
                            Host.ClickButton(editor, "Add New List")
                            Host.ClickButton(editor, "OK")
                        End Sub)
            For Each name In {"Colours", "Finishes"}
                host.Answer(Sub(input)
                                Host.FindControls(Of TextBox)(input).Single().Text = name
                                Host.ClickButton(input, "OK")
                            End Sub)
            Next
            host.Click("SettingsCommand")

            Dim written As New PropertyDef()
            written.ReadXml(Path.Combine(host.Folder, "PropertyDef.xml"))
            Dim lists = written.Tables("ListTables").Rows
            Assert.Equal(2, lists.Count)
            Assert.Equal("Colours", lists(1)("ListName"))
            ' The four property definitions must survive the list edits, which shows the whole
            ' loaded file was written back.
            Assert.Equal(4, written.Tables("Property").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EditorRowMenuMovesARowUpInTheGridAndTheFile()
        Using host As New Host()
            NewPart(host)
            Dim menuOpen As Boolean
            Dim shown As String() = Nothing
            Dim fault = InEditorGrid(host, Sub(grid)
                                               ' The user right-clicks the third row's header and picks Move Up.
                                               ClickRowHeader(grid, 2, MouseButtons.Right)
                                               ' Captured while the menu is shown, to prove the
                                               ' right-click on the row header opened it.
                                               menuOpen = grid.ContextMenuStrip.Visible
                                               grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Move Up").PerformClick()
                                               ' The first cell of each of the first four rows, in
                                               ' grid order after the move.
                                               shown = grid.Rows.Cast(Of DataGridViewRow)().Take(4).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
                                           End Sub)

            Assert.Null(fault)
            Assert.True(menuOpen)
            ' Row index 2 is Finish; moving it up swaps it with Description. The start order Part
            ' Number, Description, Finish, Drawing Number becomes the one shown here.
            Assert.Equal({"Part Number", "Finish", "Description", "Drawing Number"}, shown)
            Dim written As New PropertyDef()
            written.ReadXml(Path.Combine(host.Folder, "PropertyDef.xml"))
            ' Sorting the written rows by proporder must reproduce the grid's order, so the move
            ' reached the file's order numbers and not only the display.
            Dim order = written.Tables("Property").Rows.Cast(Of DataRow)().OrderBy(Function(r) CInt(r("proporder"))).Select(Function(r) CStr(r("PropertyName")))
            Assert.Equal(shown, order.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub EditorClonesARowAfterADeleteWithAnOrderNoOtherRowHas()
        Using host As New Host()
            NewPart(host)
            Dim fault = InEditorGrid(host, Sub(grid)
                                               ' The user clicks the second row's header and presses Delete, leaving orders 0, 2, 3.
                                               ClickRowHeader(grid, 1, MouseButtons.Left)
                                               ' ProcessDataGridViewKey is not public, so it is
                                               ' invoked by reflection. This feeds the grid a
                                               ' Delete key as the keyboard would.
                                               GetType(DataGridView).GetMethod("ProcessDataGridViewKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid,
                                                   {New KeyEventArgs(Keys.Delete)})
                                               ' Then right-clicks the first row's header and picks Clone.
                                               ClickRowHeader(grid, 0, MouseButtons.Right)
                                               grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Clone").PerformClick()
                                           End Sub)

            Assert.Null(fault)
            Dim written As New PropertyDef()
            written.ReadXml(Path.Combine(host.Folder, "PropertyDef.xml"))
            ' Four rows means four at the start, one deleted and one cloned.
            Dim orders = written.Tables("Property").Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("proporder"))).OrderBy(Function(o) o).ToArray()
            Assert.Equal(4, orders.Length)
            ' Because orders is sorted, it equals its Distinct sequence only when no two rows
            ' share an order number.
            Assert.Equal(orders.Distinct(), orders)
        End Using
    End Sub

    ''' <summary>Opens the property-definition editor from the settings, does the user's work in its Properties grid and clicks OK; the error that work threw, if any.</summary>
    Private Shared Function InEditorGrid(host As Host, work As Action(Of DataGridView)) As Exception
        ' The error is caught and returned rather than thrown inside the handler, so the editor
        ' still gets its OK and the test can assert on it afterwards.
        Dim fault As Exception = Nothing
        host.Answer(Sub(f)
                        ' Edit... on the Set Properties tab opens the editor. The settings form's
                        ' OK is pressed once the editor has been handled.
                        Host.FindControls(Of Button)(Page(f, "Set Properties")).First(Function(b) b.Text = "Edit...").PerformClick()
                        Host.ClickButton(f, "OK")
                    End Sub)
        host.Answer(Sub(editor)
                        Try
                            Page(editor, "Properties")
                            work(Host.FindControl(Of DataGridView)(editor, "DataGridProperties"))
                        Catch ex As Exception
                            fault = ex
                        End Try
                        Host.ClickButton(editor, "OK")
                    End Sub)
        ' Both handlers are queued before this single click, which opens the settings form and,
        ' from it, the editor.
        host.Click("SettingsCommand")
        Return fault
    End Function

    ''' <summary>Clicks a row's header with that mouse button, as the user does.</summary>
    Private Shared Sub ClickRowHeader(grid As DataGridView, row As Integer, button As MouseButtons)
        ' Column -1 gives the row header's rectangle; False asks for the full rectangle, not one
        ' cut to the visible area.
        Dim header = grid.GetCellDisplayRectangle(-1, row, False)
        ' OnMouseDown is protected, so reflection raises it directly. The point sits 2 pixels
        ' inside the header's top-left corner, with one click.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid,
            {New MouseEventArgs(button, 1, header.X + 2, header.Y + 2, 0)})
    End Sub

End Class
