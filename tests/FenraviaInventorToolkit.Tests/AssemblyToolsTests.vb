Imports System.Windows.Forms
Imports Inventor
Imports Microsoft.Win32

''' <summary>003 assembly tools: random colours (and its settings panel), extents, toggle suppression, component work-plane visibility.</summary>
Public Class AssemblyToolsTests

    ''' <summary>
    ''' Registry key under HKEY_CURRENT_USER that holds the toolkit's settings. ClearSettings
    ''' deletes the ColourScheme value and the Extents subkey here, and the asserts read them back
    ''' from here. The key is shared by every test, so each test that touches it clears it first and
    ''' again in its Finally block.
    ''' </summary>
    Private Const RegPrefix As String = "Software\Fenravia\InventorToolkit\"

    ''' <summary>Saves a part holding one box body (sizes in cm), optionally rotated, sheet metal or from the Content Center.</summary>
    Private Shared Function BoxPart(host As Host, name As String, x As Double, y As Double, z As Double,
                                    Optional rotation As Inventor.Matrix = Nothing, Optional sheetMetal As Boolean = False,
                                    Optional content As Boolean = False) As String
        ' The part is added with its visible flag False, so the assembly that NewAssembly creates
        ' afterwards is the document the user sees.
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject, "", False)
        ' Only a sheetMetal request changes the part's SubType. The sheet-metal asserts in the
        ' Extents tests depend on this branch.
        If sheetMetal Then part.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"
        Dim tg = host.App.TransientGeometry
        Dim box = tg.CreateBox()
        ' Only the max corner is set from the sizes passed. For example, Plate (4, 10, 1) cm is
        ' later expected to read Length 100, Width 40 and Thk 10 mm, with the longest side as
        ' Length.
        box.MaxPoint = tg.CreatePoint(x, y, z)
        Dim body = host.App.TransientBRep.CreateSolidBlock(box)
        ' The rotation is applied to the transient body before it becomes a feature. This leaves
        ' the box skewed to the part's axes, which is the case the aligned-extents test needs.
        If rotation IsNot Nothing Then host.App.TransientBRep.Transform(body, rotation)
        part.ComponentDefinition.Features.NonParametricBaseFeatures.Add(body)
        ' The content flag lets the colour test place one Content Center member (the Bolt) among
        ' ordinary parts.
        part.ComponentDefinition.IsContentMember = content
        Dim file = IO.Path.Combine(host.Folder, name & ".ipt")
        ' SaveAs is given False, so the document takes on the new name. Documents.ItemByName in
        ' the Extents test finds the part by this full path.
        part.SaveAs(file, False)
        Return file
    End Function

    Private Shared Function NewAssembly(host As Host, ParamArray files() As String) As AssemblyDocument
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        For Each f In files
            ' Every file is placed with an identity matrix, in argument order. As a result,
            ' Occurrences(1..n) line up with the files passed, which the index-based asserts rely
            ' on.
            asm.ComponentDefinition.Occurrences.Add(f, host.App.TransientGeometry.CreateMatrix())
        Next
        ' The assembly is always saved as Top.iam, so each host folder holds a single assembly.
        asm.SaveAs(IO.Path.Combine(host.Folder, "Top.iam"), False)
        Return asm
    End Function

    Private Shared Function UserProp(doc As Document, name As String) As Double
        ' Reads a custom iProperty written by Extents and converts it with CDbl. If the property
        ' is missing, Item throws and the test fails at this point.
        Return CDbl(doc.PropertySets.Item("Inventor User Defined Properties").Item(name).Value)
    End Function

    Private Shared Sub ClearSettings()
        ' The key is opened writable. OpenSubKey returns Nothing when no setting has been saved
        ' yet, which the next line handles.
        Using key = Registry.CurrentUser.OpenSubKey(RegPrefix, True)
            If key Is Nothing Then Return
            ' Both deletes pass False for throwOnMissing, so clearing twice, or clearing an empty
            ' key, is harmless.
            key.DeleteValue("ColourScheme", False)
            key.DeleteSubKeyTree("Extents", False)
        End Using
    End Sub

    ''' <summary>Types the scheme in Settings > Assembly and saves with OK.</summary>
    Private Shared Sub ChooseScheme(host As Host, scheme As String)
        ' The answer is queued before the click that opens the settings form, so it is ready when
        ' the form appears.
        host.Answer(Sub(f)
                        ' The combo's Text is set directly, so any string reaches the settings
                        ' code, including an empty or misspelt one. First throws if no combo box
                        ' has this name.
                        Host.FindControls(Of ComboBox)(f).First(Function(c) c.Name = "cbColourScheme").Text = scheme
                        Host.ClickButton(f, "OK")
                    End Sub)
        host.Click("SettingsCommand")
    End Sub

    <Fact>
    Public Sub RandomColoursPaintEachTopOccurrenceInTheSchemeChosenInTheSettings()
        ' Clearing here stops a scheme saved by an earlier run from deciding the colours in this
        ' test.
        ClearSettings()
        Try
            Using host As New Host()
                Dim asm = NewAssembly(host, BoxPart(host, "A", 1, 1, 1), BoxPart(host, "B", 1, 1, 1),
                                      BoxPart(host, "Bolt", 1, 1, 1, content:=True), BoxPart(host, "C", 1, 1, 1))
                Dim occs = asm.ComponentDefinition.Occurrences

                ' Wrong environment: a part edited in place.
                occs(1).Edit()
                ' The OK answer dismisses the warning the command shows outside the assembly
                ' environment.
                host.Answer("OK")
                host.Click("RandomColourPaintCommand")
                Assert.Contains("Please open/activate an assembly document to run this command", host.Messages)
                ' A refused run leaves the edited occurrence unpainted.
                Assert.Null(occs(1).Appearance)
                occs(1).ExitEdit()

                ChooseScheme(host, "Pastel")
                host.Click("RandomColourPaintCommand")

                ' The scheme chosen in the form is stored under ColourScheme, and it also names
                ' the design view that the paint command activates.
                Assert.Equal("Pastel", Registry.CurrentUser.OpenSubKey(RegPrefix).GetValue("ColourScheme"))
                Assert.Equal("Pastel Colours", asm.ComponentDefinition.RepresentationsManager.ActiveDesignViewRepresentation.Name)
                ' One appearance is expected per occurrence, in order. The third occurrence, the
                ' Content Center Bolt, gets "Chrome - Polished" while the others take their
                ' colours from the Pastel scheme.
                Assert.Equal({"Cadet Blue", "Canary", "Chrome - Polished", "Pink"},
                             occs.Cast(Of ComponentOccurrence)().Select(Function(o) o.Appearance.DisplayName).ToArray())
                ' Same checks that the applied appearance is the asset held by the assembly
                ' document itself.
                Assert.Same(asm.Assets.Item("Canary"), occs(2).Appearance)
            End Using
        Finally
            ClearSettings()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptiedOrMistypedSchemeIsSavedAsBaseAndTheAddInStillLoads()
        ClearSettings()
        Try
            Using host As New Host()
                Dim asm = NewAssembly(host, BoxPart(host, "A", 1, 1, 1))
                Dim buttons = host.App.CommandManager.ControlDefinitions.Count
                ' An empty entry and a misspelt one are each expected to be stored as "Base".
                For Each typed In {"", "Metalic"}
                    ChooseScheme(host, typed)
                    Assert.Equal("Base", Registry.CurrentUser.OpenSubKey(RegPrefix).GetValue("ColourScheme"))
                    host.AddIn.Deactivate()
                    ' Reactivating makes the add-in read the stored scheme again. The equal button
                    ' count shows that loading neither failed partway nor added duplicate
                    ' definitions.
                    host.AddIn.Activate(New ApplicationAddInSite(host.App), False)
                    Assert.Equal(buttons, host.App.CommandManager.ControlDefinitions.Count)
                Next
                host.Click("RandomColourPaintCommand")
                Assert.Equal("Base Colours", asm.ComponentDefinition.RepresentationsManager.ActiveDesignViewRepresentation.Name)
            End Using
        Finally
            ClearSettings()
        End Try
    End Sub

    <Fact>
    Public Sub ExtentsWriteAlignedSizesAndSheetMetalFlatSizesInMillimetres()
        ClearSettings()
        Try
            Using host As New Host()
                Dim tg = host.App.TransientGeometry
                Dim turn = tg.CreateMatrix()
                ' Rotates 0.5 rad about z through the origin.
                turn.SetToRotation(0.5, tg.CreateVector(0, 0, 1), tg.CreatePoint())
                Dim tilt = tg.CreateMatrix()
                tilt.SetToRotation(0.7, tg.CreateVector(1, 0, 0), tg.CreatePoint(3, 2, 1))
                ' Combines the z turn with a 0.7 rad tilt about x through (3, 2, 1), so the box is
                ' oblique to all three axes. The expected sizes remain 100, 40 and 10 mm.
                turn.TransformBy(tilt)
                Dim asm = NewAssembly(host, BoxPart(host, "Plate", 4, 10, 1, turn), BoxPart(host, "Sheet", 20, 0.2, 10, sheetMetal:=True))
                ' The lookup uses the full path, because BoxPart saved each part under that name.
                Dim plate = host.App.Documents.ItemByName(IO.Path.Combine(host.Folder, "Plate.ipt"))
                Dim sheet As PartDocument = host.App.Documents.ItemByName(IO.Path.Combine(host.Folder, "Sheet.ipt"))

                host.Click("ExtentsCommand")

                Assert.Equal({100.0, 40.0, 10.0}, {UserProp(plate, "Length"), UserProp(plate, "Width"), UserProp(plate, "Thk")})
                ' Sheet (20, 0.2, 10) cm gives 200 x 100 x 2 mm. These values are expected in both
                ' the normal fields and the sheet fields on the next line.
                Assert.Equal({200.0, 100.0, 2.0}, {UserProp(sheet, "Length"), UserProp(sheet, "Width"), UserProp(sheet, "Thk")})
                Assert.Equal({200.0, 100.0, 2.0}, {UserProp(sheet, "SheetLength"), UserProp(sheet, "SheetWidth"), UserProp(sheet, "Thickness")})
                ' After the command runs, the sheet-metal part has a flat pattern.
                Assert.NotNull(CType(sheet.ComponentDefinition, SheetMetalComponentDefinition).FlatPattern)

                ' No option chosen: every write option turned off in the settings.
                host.Answer(Sub(f)
                                ' Unchecks every box whose name starts with CheckBoxExtentsfor,
                                ' plus the flat-pattern box, which leaves nothing selected to
                                ' write.
                                For Each box In Host.FindControls(Of CheckBox)(f).Where(Function(c) c.Name.StartsWith("CheckBoxExtentsfor") OrElse c.Name = "CheckBoxFlatPatternExtents")
                                    box.Checked = False
                                Next
                                Host.ClickButton(f, "OK")
                            End Sub)
                host.Click("SettingsCommand")
                ' Dismisses the warning that the second Extents run shows.
                host.Answer("OK")
                host.Click("ExtentsCommand")
                Assert.Contains(host.Messages, Function(m) m.StartsWith("You have currently specified to not include any custom iProperties"))
                ' Settings are stored as strings, so the turned-off option reads back as "False".
                Assert.Equal("False", Registry.CurrentUser.OpenSubKey(RegPrefix & "Extents").GetValue("WriteNormal"))
            End Using
        Finally
            ClearSettings()
        End Try
    End Sub

    ''' <summary>Extents keys its volumes on two decimals: cut off, not rounded, also where the decimal separator is a comma.</summary>
    <Fact>
    Public Sub ExtentsKeysTruncateTheirDecimalsUnderACommaCulture()
        ' The thread's culture is saved and restored in Finally, so later tests on the thread keep
        ' their own culture.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            ' Truncating 1.239 to two decimals gives 1.23, whereas rounding would give 1.24. The
            ' result must hold under de-DE, where the decimal separator is a comma.
            Assert.Equal(1.23, Fenravia.Common.NetUtils.MathUtils.TruncateDoubletoDecimals(1.239, 2))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ExtentsOnASheetMetalPartOpenInItsOwnWindowLeavesTheAssemblyActive()
        ClearSettings()
        Using host As New Host()
            Dim sheetFile = BoxPart(host, "Sheet", 20, 0.2, 10, sheetMetal:=True)
            Dim asm = NewAssembly(host, sheetFile)
            Dim sheet = host.App.Documents.Open(sheetFile)
            ' The sheet part stays open in its own window while the assembly is made active again.
            ' The command must write to the part and leave the assembly active and visible.
            asm.Activate()

            host.Click("ExtentsCommand")

            Assert.Equal(200.0, UserProp(sheet, "SheetLength"))
            Assert.Same(asm, host.App.ActiveDocument)
            Assert.True(asm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ToggleSuppressionFlipsTheOccurrenceInEveryCustomLevelOfDetail()
        Using host As New Host()
            Dim partFile = BoxPart(host, "A", 1, 1, 1)
            Dim asm = NewAssembly(host, partFile, BoxPart(host, "B", 1, 1, 1))
            Dim lods = asm.ComponentDefinition.RepresentationsManager.LevelOfDetailRepresentations
            ' Adds two custom levels of detail next to Master. The command flips the occurrence in
            ' these custom levels.
            lods.Add("Light")
            lods.Add("Lighter")
            Dim occB = asm.ComponentDefinition.Occurrences(2)

            ' Wrong environment: a part is active.
            host.App.Documents.Open(partFile)
            host.Answer("OK")
            host.Click("ToggleSuppressionCommand")
            Assert.Contains("This command applies only to Assembly Environment", host.Messages)
            asm.Activate()

            ' Pre-selected in Master: suppressed in both custom levels, Master stays as it was.
            asm.SelectSet.Select(occB)
            host.Click("ToggleSuppressionCommand")
            Assert.Equal("Master", asm.LevelOfDetailName)
            ' Master is left as it was, while the custom level "Lighter" shows the occurrence
            ' suppressed. Occurrence 1 is untouched.
            Assert.False(occB.Suppressed)
            lods("Lighter").Activate()
            Assert.True(occB.Suppressed)
            Assert.False(asm.ComponentDefinition.Occurrences(1).Suppressed)

            ' Picked in "Lighter", where it is suppressed: unsuppressed everywhere, "Lighter" active again.
            asm.SelectSet.Clear()
            ' With the select set empty, the command waits for a pick.
            host.Click("ToggleSuppressionCommand")
            host.App.CommandManager.Picks.Enqueue(occB)
            ' SelectQueued delivers the queued occB to the waiting interaction.
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()
            ' After the run, the level that was active before it, "Lighter", is active again.
            Assert.Equal("Lighter", asm.LevelOfDetailName)
            Assert.False(occB.Suppressed)
            lods("Light").Activate()
            Assert.False(occB.Suppressed)
        End Using
    End Sub

    <Fact>
    Public Sub ComponentWorkplaneVisibilityShowsThePickedOccurrencesPlanesAndAxes()
        Using host As New Host()
            Dim asm = NewAssembly(host, BoxPart(host, "A", 1, 1, 1), BoxPart(host, "B", 1, 1, 1))
            Dim occA = asm.ComponentDefinition.Occurrences(1)
            Dim occB = asm.ComponentDefinition.Occurrences(2)
            ' The assembly's origin planes are hidden, so the command asks to turn them on, and
            ' the "Yes" answer below accepts.
            asm.ObjectVisibility.OriginWorkPlanes = False

            host.App.CommandManager.Picks.Enqueue(occA)
            ' Picks are consumed in order: occA first, then an object that is not an occurrence,
            ' which makes the command show a message.
            host.App.CommandManager.Picks.Enqueue(New Object())   ' not an occurrence: the user is told
            host.Answer("OK")
            host.Answer("Yes")   ' turn the assembly's work plane and axis visibility on
            host.Click("ToggleComponentWorkplaneVisibilityCommand")

            Assert.Contains("Please select an assembly occurrence", host.Messages)
            Assert.True(asm.ObjectVisibility.OriginWorkPlanes)
            For Each occ In {occA, occB}
                For Each feature As Object In occ.Definition.WorkPlanes.Cast(Of Object)().Concat(occ.Definition.WorkAxes.Cast(Of Object)())
                    ' Only occA's proxies are shown. The part definition's own planes and axes
                    ' stay hidden, as the next assert checks.
                    Assert.Equal(occ Is occA, CBool(Host.Proxy(occ, feature).Visible))
                    Assert.False(feature.Visible)
                Next
            Next
            Assert.True(occA.Enabled)
            ' After the run, occA is still enabled and is the first item in the select set.
            Assert.Same(occA, asm.SelectSet(1))
        End Using
    End Sub

End Class
