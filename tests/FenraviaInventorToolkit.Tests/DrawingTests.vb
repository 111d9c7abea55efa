Imports System.IO
Imports Inventor

''' <summary>Drawing commands (008): orphaned dimensions, hide layer, open from balloon, renumber balloons.</summary>
Public Class DrawingTests

    ''' <summary>
    ''' The new drawing is also the active document, which the drawing commands act on.
    ''' </summary>
    Private Shared Function NewDrawing(host As Host) As DrawingDocument
        Return host.App.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject)
    End Function

    <Fact>
    Public Sub DeleteOrphanedDimensionsDeletesOnlyTheActiveSheetsDetachedOnes()
        Using host As New Host()
            Dim drawing = NewDrawing(host)
            Dim first = drawing.ActiveSheet
            ' The flag given to AddDimension decides whether the dimension is attached. Only this
            ' True one is expected to survive on the first sheet.
            Dim kept = first.DrawingDimensions.AddDimension(True)
            first.DrawingDimensions.AddDimension(False)
            first.DrawingDimensions.AddDimension(False)
            ' Adding a sheet leaves the first one active. The detached dimension here must
            ' survive, which shows the command sweeps only the active sheet.
            Dim second = drawing.Sheets.Add()
            second.DrawingDimensions.AddDimension(False)

            host.Click("DeleteOrphanedDimensionsCommand")

            Assert.Equal(1, first.DrawingDimensions.Count)
            ' Assert.Same checks identity, so the survivor must be the attached dimension itself,
            ' not just any one dimension.
            Assert.Same(kept, first.DrawingDimensions(1))
            Assert.Equal(1, second.DrawingDimensions.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOrphanedDimensionsOnAPartOnlyWarns()
        Using host As New Host()
            host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            host.Answer("OK")
            host.Click("DeleteOrphanedDimensionsCommand")
            ' The single queued OK answers the warning, and the message list must hold nothing
            ' else.
            Assert.Equal({"Please open a drawing document to run this command"}, host.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub HideLayerTurnsOffTheLayersOfThePickedObjects()
        Using host As New Host()
            Dim drawing = NewDrawing(host)
            Dim layers = drawing.StylesManager.Layers
            ' The dimension is placed on the second layer, so the first layer gives a control that
            ' must stay visible.
            Dim dimension = drawing.ActiveSheet.DrawingDimensions.AddDimension(True, layers(2))
            ' The pick is queued first and delivered only by SelectQueued, once the command has
            ' started its interaction.
            host.App.CommandManager.Picks.Enqueue(dimension)

            host.Click("HideLayerSelectionCommand")
            ' The prompt is read while the interaction is still waiting for its pick.
            Assert.Equal("Select Object to Turn Off Layer", host.App.CommandManager.ActiveInteractionEvents.StatusBarText)
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()

            Assert.False(layers(2).Visible)
            Assert.True(layers(1).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFromBalloonOpensThePickedBalloonsComponent()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim partFile = Path.Combine(host.Folder, "Bracket.ipt")
            part.SaveAs(partFile, False)
            ' Closing the part means the command must open it again from disk, and it then becomes
            ' the active document.
            part.Close()
            Dim drawing = NewDrawing(host)
            Dim balloon = drawing.ActiveSheet.Balloons.AddBalloon(host.App.TransientGeometry.CreatePoint2d(5, 5), partFile, "1")
            host.App.CommandManager.Picks.Enqueue(balloon)

            host.Click("OpenFromBalloonSelectionCommand")
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()

            Assert.Equal(partFile, host.App.ActiveDocument.FullFileName)
        End Using
    End Sub

    <Fact>
    Public Sub RenumberBalloonsGoesRoundTheSheetFromThePickedOneInTheChosenDirection()
        Using host As New Host()
            Dim drawing = NewDrawing(host)
            Dim sheet = drawing.ActiveSheet
            Dim tg = host.App.TransientGeometry
            ' Right, top, left and bottom of the sheet's centre (21, 14.85).
            Dim right = sheet.Balloons.AddBalloon(tg.CreatePoint2d(40, 14.85), "", "4")
            Dim top = sheet.Balloons.AddBalloon(tg.CreatePoint2d(21, 28), "", "3")
            Dim left = sheet.Balloons.AddBalloon(tg.CreatePoint2d(1, 14.85), "", "2")
            Dim bottom = sheet.Balloons.AddBalloon(tg.CreatePoint2d(21, 1), "", "1")

            ' The user switches to anticlockwise on the context menu, then picks the top balloon.
            host.Click("RenumberBalloonSelectionCommand")
            ' The renumber command's context menu offers Cancel plus the two directions, in that
            ' order.
            Dim menu = host.App.CommandManager.UserInputEvents.ShowContextMenu()
            Assert.Equal({"Cancel", "Clockwise", "Anticlockwise"}, menu.Controls.Cast(Of ControlDefinition)().Select(Function(c) c.DisplayName))
            menu.Controls("Anticlockwise").Execute()
            host.App.CommandManager.Picks.Enqueue(top)
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()

            ' Anticlockwise from the top balloon, the order is top, left, bottom, right, which
            ' numbers them 1 to 4.
            Assert.Equal({"1", "2", "3", "4"}, {top, left, bottom, right}.Select(Function(b) b.BalloonValueSets(1).Value))

            ' Clockwise from the right balloon; the choice is kept in HKCU.
            host.Click("RenumberBalloonSelectionCommand")
            ' A second run picks clockwise, overriding the direction chosen before.
            host.App.CommandManager.UserInputEvents.ShowContextMenu().Controls("Clockwise").Execute()
            host.App.CommandManager.Picks.Enqueue(right)
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()

            ' Clockwise from the right balloon, the order is right, bottom, left, top.
            Assert.Equal({"1", "2", "3", "4"}, {right, bottom, left, top}.Select(Function(b) b.BalloonValueSets(1).Value))
            ' The direction is stored under HKCU as the string "True".
            Assert.Equal("True", CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Fenravia\InventorToolkit\Drawing").GetValue("RenumberClockwise")))
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuOffersTheBalloonCommandsForExactlyOneSelectedBalloon()
        Using host As New Host()
            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim partFile = Path.Combine(host.Folder, "Bracket.ipt")
            part.SaveAs(partFile, False)
            ' A selected sketch in a part must produce an empty context menu. The balloon commands
            ' appear only for a balloon selection.
            part.SelectSet.Select(part.ComponentDefinition.Sketches.Add(Nothing))
            Assert.Equal(0, host.App.CommandManager.UserInputEvents.ShowContextMenu().Controls.Count)
            part.Close()

            Dim drawing = NewDrawing(host)
            Dim tg = host.App.TransientGeometry
            Dim first = drawing.ActiveSheet.Balloons.AddBalloon(tg.CreatePoint2d(40, 14.85), partFile, "7")
            Dim second = drawing.ActiveSheet.Balloons.AddBalloon(tg.CreatePoint2d(21, 28), partFile, "8")
            drawing.SelectSet.Select(first)
            drawing.SelectSet.Select(second)
            ' With two balloons selected, the menu must again be empty.
            Assert.Equal(0, host.App.CommandManager.UserInputEvents.ShowContextMenu().Controls.Count)

            drawing.SelectSet.Remove(second)
            Dim menu = host.App.CommandManager.UserInputEvents.ShowContextMenu()
            ' With exactly one balloon selected, the menu holds the two balloon commands, open
            ' first and renumber second.
            Assert.Equal({"Open From Balloon Selection", "Renumber Balloon Selection"}, menu.Controls.Cast(Of ControlDefinition)().Select(Function(c) c.DisplayName))

            ' Renumbering starts from the balloon the user then picks.
            menu.Controls("Renumber Balloon Selection").Execute()
            host.App.CommandManager.Picks.Enqueue(first)
            host.App.CommandManager.ActiveInteractionEvents.SelectQueued()
            ' With only two balloons, the direction left in the registry cannot change the result.
            ' The picked balloon becomes 1 and the other 2.
            Assert.Equal({"1", "2"}, {first, second}.Select(Function(b) b.BalloonValueSets(1).Value))

            ' No pick is queued here. Open acts on the balloon still selected and reopens the
            ' closed part.
            menu.Controls("Open From Balloon Selection").Execute()
            Assert.Equal(partFile, host.App.ActiveDocument.FullFileName)
        End Using
    End Sub

End Class
