Imports Inventor
Imports Fenravia.InventorToolkit

''' <summary>Constraint tools (003): copy with constraints, mid mate, intersections.</summary>
Public Class ConstraintToolsTests

    ''' <summary>A part saved in the host's folder, with a work surface of the faces given.</summary>
    Private Shared Function SavePart(host As Host, name As String, ParamArray faces As Face()) As PartDocument
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
        ' The work surface is added only when faces are given, so the plain parts carry no
        ' surface.
        If faces.Length > 0 Then part.ComponentDefinition.WorkSurfaces.AddByFaces(faces)
        ' The part is saved to disk so that occurrences can be placed from its FullFileName.
        part.SaveAs(IO.Path.Combine(host.Folder, name), False)
        Return part
    End Function

    Private Shared Function P(x As Double, y As Double, z As Double) As Point
        Return New Point(x, y, z)
    End Function

    Private Shared Function V(x As Double, y As Double, z As Double) As UnitVector
        Return New UnitVector(x, y, z)
    End Function

    <Fact>
    Public Sub CopyWithConstraintsPlacesTheFileAgainAndRecreatesEachConstraintOnThePicks()
        Using host As New Host()
            Dim basePart = SavePart(host, "Base.ipt"), pin = SavePart(host, "Pin.ipt")
            Dim bp = basePart.ComponentDefinition.WorkPlanes, pp = pin.ComponentDefinition.WorkPlanes
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            Dim defn = asm.ComponentDefinition
            Dim b = defn.Occurrences.Add(basePart.FullFileName, Nothing)
            Dim p1 = defn.Occurrences.Add(pin.FullFileName, Nothing)
            ' Three constraints tie the pin to the base: a mate on plane 3 with offset 0.5, a
            ' flush on plane 1 with offset 1.0, and an angle on plane 2 of 0.3.
            defn.Constraints.AddMateConstraint(Host.Proxy(b, bp(3)), Host.Proxy(p1, pp(3)), 0.5)
            defn.Constraints.AddFlushConstraint(Host.Proxy(p1, pp(1)), Host.Proxy(b, bp(1)), 1.0)
            defn.Constraints.AddAngleConstraint(Host.Proxy(b, bp(2)), Host.Proxy(p1, pp(2)), 0.3, AngleConstraintSolutionTypeEnum.kUndirectedSolution)
            ' The selected occurrence is the one the command copies.
            asm.SelectSet.Select(p1)
            For i = 1 To 3
                ' One partner pick is queued per constraint, in constraint order. The asserts show
                ' pick 1 becoming the mate's EntityOne and pick 3 the angle's EntityOne.
                host.App.CommandManager.Picks.Enqueue(Host.Proxy(b, bp(i)))   ' the partner of each constraint
            Next

            host.Click("CopyWithConstraintsSelectionCommand")

            ' The copy is appended after the base and the original pin.
            Dim copy = defn.Occurrences(3)
            Assert.Equal(pin.FullFileName, copy.ReferencedFileName)
            ' Three original constraints plus three recreated ones.
            Assert.Equal(6, defn.Constraints.Count)
            Dim mate As MateConstraint = defn.Constraints(4)
            Assert.Same(Host.Proxy(b, bp(1)), mate.EntityOne)
            Assert.Same(Host.Proxy(copy, pp(3)), mate.EntityTwo)
            Assert.Equal(0.5, mate.Offset.Value)
            Dim flush As FlushConstraint = defn.Constraints(5)
            Assert.Same(Host.Proxy(copy, pp(1)), flush.EntityTwo)
            Assert.Equal(1.0, flush.Offset.Value)
            Dim angle As AngleConstraint = defn.Constraints(6)
            Assert.Same(Host.Proxy(b, bp(3)), angle.EntityOne)
            Assert.Equal(0.3, angle.Angle.Value)
            Assert.Equal(AngleConstraintSolutionTypeEnum.kUndirectedSolution, angle.SolutionType)
            ' The last ended transaction must be CopyWithConstraints and not aborted, so the whole
            ' copy forms a single undo step.
            Dim t = host.App.TransactionManager.Ended.Last()
            Assert.True(t.DisplayName = "CopyWithConstraints" AndAlso Not t.Aborted)
        End Using
    End Sub

    ''' <summary>An assembly of a base and a pin held by one angle constraint of that solution type; the pin is selected.</summary>
    Private Shared Function AngledPin(host As Host, solution As AngleConstraintSolutionTypeEnum, ByRef b As ComponentOccurrence, ByRef bp As WorkPlanes) As AssemblyDocument
        Dim basePart = SavePart(host, "Base.ipt"), pin = SavePart(host, "Pin.ipt")
        bp = basePart.ComponentDefinition.WorkPlanes
        Dim pp = pin.ComponentDefinition.WorkPlanes
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        b = asm.ComponentDefinition.Occurrences.Add(basePart.FullFileName, Nothing)
        Dim p1 = asm.ComponentDefinition.Occurrences.Add(pin.FullFileName, Nothing)
        ' The last argument is the reference-vector entity, plane 3 of the base.
        asm.ComponentDefinition.Constraints.AddAngleConstraint(Host.Proxy(b, bp(2)), Host.Proxy(p1, pp(2)), 0.3, solution, Host.Proxy(b, bp(3)))
        asm.SelectSet.Select(p1)
        Return asm
    End Function

    <Fact>
    Public Sub CopyWithConstraintsKeepsAReferenceVectorAngleAndItsPickedVector()
        Using host As New Host()
            Dim b As ComponentOccurrence = Nothing, bp As WorkPlanes = Nothing
            Dim asm = AngledPin(host, AngleConstraintSolutionTypeEnum.kReferenceVectorSolution, b, bp)
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(b, bp(1)))   ' the partner
            ' A reference-vector solution takes a second pick, which supplies the new constraint's
            ' reference vector.
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(b, bp(2)))   ' the reference vector

            host.Click("CopyWithConstraintsSelectionCommand")

            Dim angle As AngleConstraint = asm.ComponentDefinition.Constraints(2)
            Assert.Equal(AngleConstraintSolutionTypeEnum.kReferenceVectorSolution, angle.SolutionType)
            Assert.Same(Host.Proxy(b, bp(2)), angle.ReferenceVectorEntity)
        End Using
    End Sub

    <Fact>
    Public Sub CopyWithConstraintsCancelledAtTheLastConstraintPlacesNoCopy()
        Using host As New Host()
            ' A directed solution needs no reference vector, so the ByRef outputs are discarded.
            Dim asm = AngledPin(host, AngleConstraintSolutionTypeEnum.kDirectedSolution, Nothing, Nothing)
            ' The user clicks Cancel on the context menu while the constraint's pick waits.
            Dim cancel As New Windows.Forms.Timer With {.Interval = 10}
            AddHandler cancel.Tick, Sub()
                                        ' Waits until the command has an active interaction,
                                        ' meaning its pick is waiting.
                                        If host.App.CommandManager.ActiveInteractionEvents Is Nothing Then Return
                                        ' The timer is stopped first, so Cancel is clicked only
                                        ' once.
                                        cancel.Stop()
                                        host.Click("CopyWithConstraintsSelectionCommand.Cancel")
                                    End Sub
            cancel.Start()
            host.Click("CopyWithConstraintsSelectionCommand")
            cancel.Dispose()

            ' After the cancel, the assembly holds two occurrences and one constraint, and the
            ' last transaction is aborted, so nothing is left behind.
            Assert.Equal(2, asm.ComponentDefinition.Occurrences.Count)
            Assert.Equal(1, asm.ComponentDefinition.Constraints.Count)
            Assert.True(host.App.TransactionManager.Ended.Last().Aborted)
        End Using
    End Sub

    <Fact>
    Public Sub CopyWithConstraintsTellsWhenNoAssemblyIsOpenOrThePartHasNoConstraints()
        Using host As New Host()
            ' Answers the message shown when no assembly is open.
            host.Answer("OK")
            host.Click("CopyWithConstraintsSelectionCommand")
            Dim pin = SavePart(host, "Pin.ipt")
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ' The picked occurrence has no constraints, so the second run refuses to copy it.
            host.App.CommandManager.Picks.Enqueue(asm.ComponentDefinition.Occurrences.Add(pin.FullFileName, Nothing))
            host.Answer("OK")
            host.Click("CopyWithConstraintsSelectionCommand")

            Assert.Equal({"You need to be editing an assembly to use this tool.",
                          "No constraints were found associated with this part, unable to copy."}, host.Messages)
            ' Neither refused run added an occurrence.
            Assert.Equal(1, asm.ComponentDefinition.Occurrences.Count)
        End Using
    End Sub

    ''' <summary>An assembly of two blocks whose faces at x = 0 and x = 2 are parallel.</summary>
    Private Shared Function TwoBlocks(host As Host, ByRef block As PartDocument) As AssemblyDocument
        ' The block's faces are the planes x = 0 and x = 2.
        block = SavePart(host, "Block.ipt", New Face(P(0, 0, 0), V(0, 1, 0), V(0, 0, 1)), New Face(P(2, 0, 0), V(0, 0, 1), V(0, 1, 0)))
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        Dim moved As Matrix = host.App.TransientGeometry.CreateMatrix()
        moved.SetTranslation(host.App.TransientGeometry.CreateVector(10, 0, 0))
        asm.ComponentDefinition.Occurrences.Add(block.FullFileName, Nothing)
        ' The second block is translated 10 along x, while the first is placed with no matrix.
        asm.ComponentDefinition.Occurrences.Add(block.FullFileName, moved)
        Return asm
    End Function

    Private Shared Sub PickFaces(host As Host, asm As AssemblyDocument, block As PartDocument, ParamArray occAndFace As Integer())
        ' These are the faces of the first body of the block's first work surface. Index 1 is x =
        ' 0 and index 2 is x = 2.
        Dim faces = block.ComponentDefinition.WorkSurfaces(1).SurfaceBodies(1).Faces
        ' The arguments come in pairs (occurrence index, face index). For example, 1, 1, 1, 2
        ' queues faces 1 and 2 of occurrence 1.
        For i = 0 To occAndFace.Length - 1 Step 2
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(asm.ComponentDefinition.Occurrences(occAndFace(i)), faces(occAndFace(i + 1))))
        Next
    End Sub

    <Fact>
    Public Sub MidMateMatesTheMidPlanesOfTwoPairsOfFaces()
        Using host As New Host()
            Dim block As PartDocument = Nothing
            Dim asm = TwoBlocks(host, block)
            ' Queues two pairs of faces, each pair lying on a single occurrence.
            PickFaces(host, asm, block, 1, 1, 1, 2, 2, 1, 2, 2)
            host.Answer("No")   ' don't flip

            host.Click("MidMateSelectionCommand")

            Dim planes = block.ComponentDefinition.WorkPlanes
            ' Both occurrences share Block.ipt, so the two mid planes are added to the same part,
            ' as planes 4 and 5.
            Assert.Equal(5, planes.Count)
            ' Plane 4 lies halfway between x = 0 and x = 2, at x = 1.
            Assert.Equal(1.0, planes(4).Plane.RootPoint.X, 9)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim mate As MateConstraint = asm.ComponentDefinition.Constraints(1)
            Assert.Same(Host.Proxy(occs(1), planes(4)), mate.EntityOne)
            Assert.Same(Host.Proxy(occs(2), planes(5)), mate.EntityTwo)
            Assert.Equal(0.0, mate.Offset.Value)
            Assert.Equal({"Would you like to flip the constraint?"}, host.Messages)
            Dim t = host.App.TransactionManager.Ended.Last()
            Assert.True(t.DisplayName = "Mid Mate Selection" AndAlso Not t.Aborted)
            ' No highlight sets remain once the command finishes.
            Assert.Empty(asm.HighlightSets)
        End Using
    End Sub

    <Fact>
    Public Sub MidMateRefusesAPairOnTwoOccurrencesAndClosesItsTransaction()
        Using host As New Host()
            Dim block As PartDocument = Nothing
            Dim asm = TwoBlocks(host, block)
            ' The first pair spans occurrence 1 and occurrence 2, which is the case the command
            ' rejects.
            PickFaces(host, asm, block, 1, 1, 2, 2, 2, 1, 2, 2)
            host.Answer("OK")

            host.Click("MidMateSelectionCommand")

            Assert.Equal({"Invalid selection, please try command again."}, host.Messages)
            ' Even on this invalid selection, no transaction is left open and no constraint is
            ' added.
            Assert.Null(host.App.TransactionManager.CurrentTransaction)
            Assert.Equal(0, asm.ComponentDefinition.Constraints.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MidMateBackedOutAtTheThirdFaceClearsEveryHighlightAndItsTransaction()
        Using host As New Host()
            Dim block As PartDocument = Nothing
            Dim asm = TwoBlocks(host, block)
            ' Only two picks are queued, so the third pick finds nothing and acts as Esc.
            PickFaces(host, asm, block, 1, 1, 1, 2)   ' then Esc at the third face

            host.Click("MidMateSelectionCommand")

            Assert.Empty(asm.HighlightSets)
            Assert.Null(host.App.TransactionManager.CurrentTransaction)
        End Using
    End Sub

    ''' <summary>Ticks the form's boxes as given and clicks its OK button.</summary>
    Private Shared Sub AnswerForm(host As Host, lines As Boolean, points As Boolean, Optional checkPlace As Action(Of Windows.Forms.Form) = Nothing)
        host.Answer(Sub(f)
                        ' checkPlace runs before any box changes, so it sees the form where it was
                        ' first shown.
                        If checkPlace IsNot Nothing Then checkPlace(f)
                        Dim boxes = Host.FindControls(Of Windows.Forms.CheckBox)(f)
                        boxes.First(Function(c) c.Name = "CheckBoxCreateLines").Checked = lines
                        boxes.First(Function(c) c.Name = "CheckBoxCreatePoints").Checked = points
                        ' Include Origin is always turned off by this helper.
                        boxes.First(Function(c) c.Name = "CheckBoxIncludeOrigin").Checked = False
                        Host.ClickButton(f, "Create / Update")
                    End Sub)
    End Sub

    <Fact>
    Public Sub IntersectionsDrawsALinePerPlaneAndKeepsEveryCrossingOnTheSurface()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            host.App.ActiveView.Left = 100
            host.App.ActiveView.Top = 50
            ' The view's left is 100 and its width is 1280, so a centred form has its middle at
            ' 100 + 640 = 740.
            host.App.ActiveView.Width = 1280
            Dim defn = part.ComponentDefinition
            ' A surface at z = 5.04 whose corner is at (0.5, 0.5) and which spans 20 by 30, so
            ' each of the four planes below crosses it.
            defn.WorkSurfaces.AddByFaces(New Face(P(0.5, 0.5, 5.04), New Vector(20, 0, 0), New Vector(0, 30, 0)))
            defn.WorkPlanes.AddFixed(P(1.04, 0, 0), V(0, 1, 0), V(0, 0, 1)).Name = "A"
            defn.WorkPlanes.AddFixed(P(12.04, 0, 0), V(0, 1, 0), V(0, 0, 1)).Name = "B"
            defn.WorkPlanes.AddFixed(P(0, 23.44, 0), V(0, 0, 1), V(1, 0, 0)).Name = "C"
            defn.WorkPlanes.AddFixed(P(0, 3.44, 0), V(0, 0, 1), V(1, 0, 0)).Name = "D"
            defn.WorkPoints.AddFixed(P(1.04, 3.44, 5.04))
            ' A work point at one crossing is added twice, and the "Yes" answer accepts removing
            ' the duplicate.
            defn.WorkPoints.AddFixed(P(1.04, 3.44, 5.04))   ' a duplicate: removed after asking
            Dim left As Integer = -1
            AnswerForm(host, True, True, Sub(f) left = f.Left + f.Width \ 2)
            host.Answer("Yes")

            host.Click("IntersectionsCommand")

            ' The bounds allow one pixel either side for integer halving.
            Assert.InRange(left, 100 + 640 - 1, 100 + 640 + 1)   ' centred on the view window
            Assert.Equal({"Intersection-A", "Intersection-B", "Intersection-C", "Intersection-D"},
                         defn.Sketches3D.Cast(Of Sketch3D).Select(Function(s) s.Name).OrderBy(Function(n) n))
            ' Each plane gets its own sketch holding a single line.
            Assert.True(defn.Sketches3D.Cast(Of Sketch3D).All(Function(s) s.SketchEntities3D.Count = 1))
            ' (1.04, 23.44) and (12.04, 3.44) once shared the key "123.45" and one of them was lost.
            Dim found = defn.WorkPoints.Cast(Of WorkPoint).Skip(1).Select(Function(w) $"{w.Point.X:0.00} {w.Point.Y:0.00} {w.Point.Z:0.00}")
            ' Each of the four crossings appears exactly once, including the crossing where the
            ' duplicate point stood.
            Assert.Equal({"1.04 23.44 5.04", "1.04 3.44 5.04", "12.04 23.44 5.04", "12.04 3.44 5.04"}, found.OrderBy(Function(s) s, StringComparer.Ordinal))
            Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(StandardAddInServer.RegPrefix & "Intersections")
            ' The form's three choices are saved under the Intersections key as strings.
            Assert.Equal({"True", "True", "False"}, {"Create_Lines", "Create_Points", "Include_Origin"}.Select(Function(n) CStr(key.GetValue(n))))
        End Using
    End Sub

    <Fact>
    Public Sub IntersectionsNeedsASurface()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            ' Lines are requested without points, and "OK" dismisses the missing-surface message.
            AnswerForm(host, True, False)
            host.Answer("OK")

            host.Click("IntersectionsCommand")

            Assert.Equal("There is no surface to use as reference in this part. Exiting...", host.Messages.Last())
            ' With no surface to use, the command creates no 3D sketch.
            Assert.Equal(0, part.ComponentDefinition.Sketches3D.Count)
        End Using
    End Sub

    <Fact>
    Public Sub IntersectionsDeletesOnlyItsOwnStaleSketches()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim defn = part.ComponentDefinition
            defn.WorkSurfaces.AddByFaces(New Face(P(0, 0, 5), New Vector(20, 0, 0), New Vector(0, 30, 0)))
            defn.WorkPlanes.AddFixed(P(1, 0, 0), V(0, 1, 0), V(0, 0, 1)).Name = "A"
            defn.Sketches3D.Add().Name = "My sketch"                  ' the user's own
            ' Only sketches named with the "Intersection-" prefix whose plane is no longer present
            ' are deleted. The user's own sketch stays.
            defn.Sketches3D.Add().Name = "Intersection-Removed plane" ' left from an earlier run
            AnswerForm(host, True, False)

            host.Click("IntersectionsCommand")

            Assert.Equal({"Intersection-A", "My sketch"}, defn.Sketches3D.Cast(Of Sketch3D).Select(Function(s) s.Name).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub IntersectionsDoesNothingWhenTheSurfacePickIsCancelled()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim defn = part.ComponentDefinition
            defn.WorkSurfaces.AddByFaces(New Face(P(0, 0, 5), New Vector(20, 0, 0), New Vector(0, 30, 0)))
            ' With two surfaces present, the command asks the user to pick the guide surface.
            defn.WorkSurfaces.AddByFaces(New Face(P(0, 0, 9), New Vector(20, 0, 0), New Vector(0, 30, 0)))
            defn.WorkPlanes.AddFixed(P(1, 0, 0), V(0, 1, 0), V(0, 0, 1)).Name = "A"
            AnswerForm(host, True, False)
            host.Answer("OK")   ' for an error message, should one come

            ' No pick is queued, so the prompt ends as if the user pressed Esc.
            host.Click("IntersectionsCommand")   ' no pick queued: the user presses Esc

            Assert.Equal({"Please select the 'guide surface'..."}, host.App.CommandManager.Prompts)
            ' The only recorded message is "Create / Update Intersections", with no error shown,
            ' and no sketch is made.
            Assert.Equal({"Create / Update Intersections"}, host.Messages)
            Assert.Equal(0, defn.Sketches3D.Count)
        End Using
    End Sub

End Class
