Imports Inventor

''' <summary>Sketch visibility (003): Off hides every sketch; On shows them and lets the user pick.</summary>
Public Class SketchVisibilityTests

    Private Shared Function NewPart(host As Host) As PartDocument
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
        part.ComponentDefinition.Sketches.Add(Nothing)
        part.ComponentDefinition.Sketches.Add(Nothing)
        part.ComponentDefinition.Sketches3D.Add()
        Return part
    End Function

    <Fact>
    Public Sub OffHidesEverySketchAndOnKeepsOnlyThePickedOnes()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim defn = part.ComponentDefinition
            ' Hiding sketch 2 first means Off starts from a mix of visible and hidden sketches;
            ' all three must end hidden, not toggled.
            defn.Sketches(2).Visible = False

            host.Click("SketchVisibilityOffCommand")
            Assert.False(defn.Sketches(1).Visible OrElse defn.Sketches(2).Visible OrElse defn.Sketches3D(1).Visible)

            ' On: the user picks a line of sketch 2 and then the 3D sketch, then Esc.
            defn.Sketches(1).Visible = True
            ' The pick is a line inside sketch 2, not the sketch itself, so On must walk from the
            ' entity to its owning sketch. Once the queue runs dry, the next pick acts as Esc.
            host.App.CommandManager.Picks.Enqueue(defn.Sketches(2).AddEntity("Line1"))
            host.App.CommandManager.Picks.Enqueue(defn.Sketches3D(1))
            host.Click("SketchVisibilityOnCommand")
            Assert.True(defn.Sketches(2).Visible)
            Assert.True(defn.Sketches3D(1).Visible)
            ' Sketch 1 was shown by hand and never picked, so this shows that On only adds the
            ' picked sketches and hides nothing.
            Assert.True(defn.Sketches(1).Visible)

            ' On with Esc at once makes every sketch visible.
            host.Click("SketchVisibilityOffCommand")
            ' The pick queue is empty here, so the first pick is already Esc, and in that case all
            ' three sketches become visible.
            host.Click("SketchVisibilityOnCommand")
            Assert.True(defn.Sketches(1).Visible AndAlso defn.Sketches(2).Visible AndAlso defn.Sketches3D(1).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OnWithTheAssemblyItselfActiveFailsButLeavesTheScreenUpdating()
        Using host As New Host()
            host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ' The queued OK dismisses the failure message, and Single below requires that exactly
            ' one message was shown.
            host.Answer("OK")
            host.Click("SketchVisibilityOnCommand")
            Assert.StartsWith("Sketch visibility could not be changed", host.Messages.Single())
            ' Checking these after the failure shows that the command puts screen updating and
            ' silent operation back even when it fails.
            Assert.True(host.App.ScreenUpdating)
            Assert.False(host.App.SilentOperation)
        End Using
    End Sub

    <Fact>
    Public Sub InPlaceWorksOnTheOccurrencesProxiesAndAsksAboutTheAssemblySettings()
        Using host As New Host()
            Dim part = NewPart(host)
            Dim partFile = IO.Path.Combine(host.Folder, "Plate.ipt")
            part.SaveAs(partFile, False)
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            Dim occ = asm.ComponentDefinition.Occurrences.Add(partFile, host.App.TransientGeometry.CreateMatrix())
            ' With the assembly's sketch visibility off, the command asks about the assembly
            ' settings, and the queued No must leave this setting off.
            asm.ObjectVisibility.Sketches = False
            occ.Edit()
            Dim defn = part.ComponentDefinition
            For Each s As PlanarSketch In defn.Sketches
                s.Visible = False
            Next

            ' The pick is sketch 1 seen through the occurrence as a proxy, so the command has to
            ' act on the part's own sketch, which defn checks below.
            host.App.CommandManager.Picks.Enqueue(Host.Proxy(occ, defn.Sketches(1)))
            host.App.CommandManager.Picks.Enqueue(New Object())   ' not a sketch: the user is told
            host.Answer("No")   ' keep the assembly's settings as they were
            host.Answer("OK")
            host.Click("SketchVisibilityOnCommand")

            Assert.Contains("Please select a sketch entity!", host.Messages)
            Assert.True(defn.Sketches(1).Visible)
            ' Sketch 2 stays hidden because ending the picks with Esc after a valid pick does not
            ' show the rest, unlike Esc as the very first pick.
            Assert.False(defn.Sketches(2).Visible)
            Assert.False(asm.ObjectVisibility.Sketches)
        End Using
    End Sub

End Class
