Imports Inventor

''' <summary>Work feature, body, surface and sketch dimension visibility (003): one test a job.</summary>
Public Class VisibilityTests

    ''' <summary>A part with two user work planes, axes and points (beside the hidden origin ones), two solid blocks, two work surfaces and sketches.</summary>
    Friend Shared Function NewPart(host As Host) As PartDocument
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
        Dim defn = part.ComponentDefinition
        Dim tg = host.App.TransientGeometry
        ' Each pass adds one of every kind, so the user features come after the origin ones; for
        ' planes these are indices 4 and 5, as the Off checks use.
        For i = 1 To 2
            defn.WorkPlanes.AddFixed(tg.CreatePoint(0, 0, i), tg.CreateUnitVector(1, 0, 0), tg.CreateUnitVector(0, 1, 0))
            defn.WorkAxes.AddFixed(tg.CreatePoint(i, 0, 0), tg.CreateUnitVector(0, 0, 1))
            defn.WorkPoints.AddFixed(tg.CreatePoint(i, i, 0))
            ' Block(3*i, 1, 1) gives a box from (3,0,0) to (5,1,1) for i = 1 and from (6,0,0) to
            ' (8,1,1) for i = 2, so the two solids do not overlap.
            defn.SurfaceBodies.AddBlock(Block(host, 3 * i, 1, 1))
            ' With z = 0 the box is flat, for example (3,0,0) to (5,1,0) for i = 1.
            defn.WorkSurfaces.AddBlock(Block(host, 3 * i, 1, 0))
            defn.Sketches.Add(Nothing)
        Next
        defn.Sketches3D.Add()
        Return part
    End Function

    Friend Shared Function Block(host As Host, x As Double, y As Double, z As Double) As Box
        ' The min corner sits on the x axis at x; the max corner is 2 further along x, at the
        ' given y and z.
        Dim b = host.App.TransientGeometry.CreateBox()
        b.MinPoint = host.App.TransientGeometry.CreatePoint(x, 0, 0)
        b.MaxPoint = host.App.TransientGeometry.CreatePoint(x + 2, y, z)
        Return b
    End Function

    ''' <summary>Saves the part, places it in a new assembly and edits it in place there.</summary>
    Private Shared Function InPlace(host As Host, part As PartDocument) As ComponentOccurrence
        ' Saves the part as Plate.ipt in the test folder so the assembly can place it by path.
        Dim partFile = IO.Path.Combine(host.Folder, "Plate.ipt")
        part.SaveAs(partFile, False)
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        Dim occ = asm.ComponentDefinition.Occurrences.Add(partFile, host.App.TransientGeometry.CreateMatrix())
        ' Edit starts in-place editing with the assembly as the active document, which callers
        ' rely on when they cast ActiveDocument.
        occ.Edit()
        Return occ
    End Function


    <Fact>
    Public Sub WorkPlanesInPlaceKeepThePickedOneAndTellAWrongPick()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim defn = part.ComponentDefinition
            ' Off needs no picks, and it hides user planes 4 and 5.
            host.Click("WorkplaneVisibilityOffCommand")
            Assert.False(defn.WorkPlanes(4).Visible OrElse defn.WorkPlanes(5).Visible)

            Dim occ = InPlace(host, part)
            Dim asm = CType(host.App.ActiveDocument, AssemblyDocument)
            ' With the assembly's user planes off, the command asks about them, and the queued No
            ' keeps them off.
            asm.ObjectVisibility.UserWorkPlanes = False
            ' The sketch pick draws "Please select a plane!", which the OK answers. Picking then
            ' goes on to the proxy, which must resolve to the part's own plane.
            host.App.CommandManager.Picks.Enqueue(defn.Sketches(1))    ' not a plane
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(occ, defn.WorkPlanes("Work Plane2")))
            host.Answer("No")
            host.Answer("OK")
            host.Click("WorkplaneVisibilityOnCommand")

            Assert.Contains("Please select a plane!", host.Messages)
            Assert.True(defn.WorkPlanes("Work Plane2").Visible)
            ' Only the picked plane shows; the other user plane and the origin XY Plane stay
            ' hidden.
            Assert.False(defn.WorkPlanes("Work Plane1").Visible OrElse defn.WorkPlanes("XY Plane").Visible)
            Assert.False(asm.ObjectVisibility.UserWorkPlanes)
        End Using
    End Sub

    <Fact>
    Public Sub WorkAxesOffHidesAllAndOnShowsThePickedOne()
        Using host As New Host()
            Dim defn = NewPart(host).ComponentDefinition
            host.Click("WorkAxesVisibilityOffCommand")
            Assert.False(defn.WorkAxes(4).Visible OrElse defn.WorkAxes(5).Visible)

            ' A native pick with no in-place edit; once the queue is empty, the next pick acts as
            ' Esc.
            host.App.CommandManager.Picks.Enqueue(defn.WorkAxes("Work Axis1"))
            host.Click("WorkAxesVisibilityOnCommand")
            Assert.True(defn.WorkAxes("Work Axis1").Visible)
            ' X Axis is an origin axis, and On leaves it hidden because it was not picked.
            Assert.False(defn.WorkAxes("Work Axis2").Visible OrElse defn.WorkAxes("X Axis").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub WorkPointsOnWithEscShowsAllAndOffHidesAll()
        Using host As New Host()
            Dim defn = NewPart(host).ComponentDefinition
            ' No picks are queued, so Esc comes first and every point is shown, the origin Center
            ' Point included.
            host.Click("WorkPointVisibilityOnCommand")
            Assert.True(defn.WorkPoints("Center Point").Visible AndAlso defn.WorkPoints("Work Point2").Visible)
            host.Click("WorkPointVisibilityOffCommand")
            ' Off hides every point, the origin ones too.
            For Each p As WorkPoint In defn.WorkPoints
                Assert.False(p.Visible)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SolidBodiesOffHidesOnlyThePickedBody()
        Using host As New Host()
            Dim defn = NewPart(host).ComponentDefinition
            ' For bodies, Off works by picking: only the picked body is hidden, and body 1 keeps
            ' its visibility.
            host.App.CommandManager.Picks.Enqueue(defn.SurfaceBodies(2))
            host.Click("SolidBodiesVisibilityOffCommand")
            Assert.True(defn.SurfaceBodies(1).Visible)
            Assert.False(defn.SurfaceBodies(2).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SurfacesInPlaceResolveAPickedFaceToItsWorkSurface()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim defn = part.ComponentDefinition
            host.Click("SurfacesVisibilityOffCommand")
            Assert.False(defn.WorkSurfaces(1).Visible OrElse defn.WorkSurfaces(2).Visible)

            Dim occ = InPlace(host, part)
            ' A face of a solid body is refused with a message. The face of the second work
            ' surface's body that follows is resolved up to that work surface.
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(occ, defn.SurfaceBodies(1).Faces(1)))   ' a solid's face
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(occ, defn.WorkSurfaces(2).SurfaceBodies(1).Faces(3)))
            host.Answer("OK")
            host.Click("SurfacesVisibilityOnCommand")

            Assert.Contains("Please select a face belonging to a surface!", host.Messages)
            Assert.True(defn.WorkSurfaces(2).Visible)
            Assert.False(defn.WorkSurfaces(1).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SketchDimensionsInPlaceAreHiddenAndShownOnEverySketch()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim defn = part.ComponentDefinition
            ' Dimensions are switched while the part is edited in place, and both commands cover
            ' the planar and 3D sketches without any picks.
            InPlace(host, part)
            host.Click("SketchDimensionVisibilityOffCommand")
            Assert.False(defn.Sketches(1).DimensionsVisible OrElse defn.Sketches(2).DimensionsVisible OrElse defn.Sketches3D(1).DimensionsVisible)
            host.Click("SketchDimensionVisibilityOnCommand")
            Assert.True(defn.Sketches(1).DimensionsVisible AndAlso defn.Sketches(2).DimensionsVisible AndAlso defn.Sketches3D(1).DimensionsVisible)
        End Using
    End Sub

    <Fact>
    Public Sub ComponentWorkplaneVisibilityCancelledAfterAWrongPickEnablesThePickedOccurrenceAgain()
        Using host As New Host()
            Dim partFile = IO.Path.Combine(host.Folder, "Plate.ipt")
            NewPart(host).SaveAs(partFile, False)
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            Dim occ = asm.ComponentDefinition.Occurrences.Add(partFile, host.App.TransientGeometry.CreateMatrix())

            ' The occurrence is picked first; the non-occurrence that follows draws a message, and
            ' the queued Cancel answers it and ends the command.
            host.App.CommandManager.Picks.Enqueue(occ)
            host.App.CommandManager.Picks.Enqueue(New Object())   ' not an occurrence
            host.Answer("Cancel")
            host.Click("ToggleComponentWorkplaneVisibilityCommand")

            Assert.Contains("Please select an assembly occurrence", host.Messages)
            ' The picked occurrence must be enabled once the command has ended this way.
            Assert.True(occ.Enabled)
        End Using
    End Sub

End Class
