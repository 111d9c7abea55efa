Imports Inventor

''' <summary>Edge display, display name, COG work point and open explorer (003): one test a job.</summary>
Public Class CoreViewTests

    ''' <summary>
    ''' From whatever mode the host starts in, one click must land on plain shaded rendering. The
    ''' view is then forced to wireframe, and the next click must land on shaded-with-edges. So the
    ''' command chooses between the two shaded styles, and the status bar names the one it chose.
    ''' </summary>
    <Fact>
    Public Sub ToggleEdgeDisplaySwitchesBetweenTheShadedStyles()
        Using host As New Host()
            Dim view = host.App.ActiveView
            host.Click("ToggleEdgeDisplayCommand")
            Assert.Equal(DisplayModeEnum.kShadedRendering, view.DisplayMode)
            ' The mode is set directly, so the second click starts from a mode that is neither
            ' shaded style.
            view.DisplayMode = DisplayModeEnum.kWireframeRendering
            host.Click("ToggleEdgeDisplayCommand")
            Assert.Equal(DisplayModeEnum.kShadedWithEdgesRendering, view.DisplayMode)
            Assert.Contains("Shaded with Edges", host.App.StatusBarText)
        End Using
    End Sub

    <Fact>
    Public Sub ResetDisplayNameGivesASavedPartItsFileNameBack()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            ' The OK is queued before the click, ready for the message box the still unsaved part
            ' brings up during the command.
            host.Answer("OK")
            host.Click("ResetDisplayNameCommand")
            Assert.Contains("File Must Be Saved Before Running This Command", host.Messages)

            ' Once saved as Bracket.ipt, the part is given a different display name. The reset
            ' must bring back the file name, extension included.
            part.SaveAs(IO.Path.Combine(host.Folder, "Bracket.ipt"), False)
            part.DisplayName = "My bracket"
            host.Click("ResetDisplayNameCommand")
            Assert.Equal("Bracket.ipt", part.DisplayName)
        End Using
    End Sub

    <Fact>
    Public Sub COGWorkpointIsAddedAtTheCentreOfMassAndMovedOnSave()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim defn = part.ComponentDefinition
            defn.SurfaceBodies.AddBlock(VisibilityTests.Block(host, 0, 1, 1))   ' volume 2, centre x 1
            host.Click("COGWorkpointCommand")
            Dim cog = defn.WorkPoints("COG")
            ' The COG work point is created grounded, at the centre of the single block: x 1, y
            ' 0.5.
            Assert.True(cog.Grounded)
            Assert.Equal(1.0, cog.Point.X, 6)
            Assert.Equal(0.5, cog.Point.Y, 6)

            ' Two equal volumes centred at x 1 and x 7 give a combined centre of (2·1 + 2·7) / 4 =
            ' 4. Saving must move the existing COG point there without another click.
            defn.SurfaceBodies.AddBlock(VisibilityTests.Block(host, 6, 1, 1))   ' volume 2, centre x 7
            part.SaveAs(IO.Path.Combine(host.Folder, "Weight.ipt"), False)
            Assert.Equal(4.0, defn.WorkPoints("COG").Point.X, 6)

            ' With a drawing active the command refuses and shows its message. The queued OK
            ' dismisses that message.
            host.App.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject)
            host.Answer("OK")
            host.Click("COGWorkpointCommand")
            Assert.Contains("Please open/activate an assembly document to run this command", host.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub COGWorkpointOnAnAssemblyIsAtItsOccurrencesCentreOfMass()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.ComponentDefinition.SurfaceBodies.AddBlock(VisibilityTests.Block(host, 0, 1, 1))   ' volume 2, centre (1, 0.5, 0.5)
            part.SaveAs(IO.Path.Combine(host.Folder, "Weight.ipt"), False)
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            Dim moved = host.App.TransientGeometry.CreateMatrix()
            ' The second occurrence sits 10 along x. The part centres are then (1, 0.5, 0.5) and
            ' (11, 0.5, 0.5), and with equal masses their mean x is 6.
            moved.SetTranslation(host.App.TransientGeometry.CreateVector(10, 0, 0))
            asm.ComponentDefinition.Occurrences.Add(part.FullFileName, host.App.TransientGeometry.CreateMatrix())
            asm.ComponentDefinition.Occurrences.Add(part.FullFileName, moved)
            host.Click("COGWorkpointCommand")
            Dim cog = asm.ComponentDefinition.WorkPoints("COG").Point
            Assert.Equal({6.0, 0.5, 0.5}, {cog.X, cog.Y, cog.Z})
        End Using
    End Sub

    <Fact>
    Public Sub OpenExplorerShowsTheSelectedOccurrencesFile()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            host.Answer("OK")
            host.Click("OpenExplorerCommand")
            ' Only the first message is checked, and only by its opening words.
            Assert.StartsWith("This file has not yet been saved", host.Messages(0))

            Dim partFile = IO.Path.Combine(host.Folder, "Shaft.ipt")
            part.SaveAs(partFile, False)
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ' ExplorerShown runs the click and returns the path the command handed to the file
            ' explorer. That must be the selected occurrence's part file, not the unsaved
            ' assembly.
            asm.SelectSet.Select(asm.ComponentDefinition.Occurrences.Add(partFile, host.App.TransientGeometry.CreateMatrix()))
            Assert.Equal(partFile, Host.ExplorerShown(Sub() host.Click("OpenExplorerCommand")))
        End Using
    End Sub

End Class
