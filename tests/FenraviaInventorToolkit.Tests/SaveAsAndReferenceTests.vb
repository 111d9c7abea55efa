Imports System.IO
Imports Inventor

''' <summary>Save as, reference replacing and copy-and-replace component (003): the copies on disk and what refers to them.</summary>
Public Class SaveAsAndReferenceTests

    ''' <summary>Saves a new document of that type under the host's folder; refersTo are the files it refers to.</summary>
    Private Shared Function Saved(host As Host, type As DocumentTypeEnum, name As String, ParamArray refersTo As String()) As Document
        Dim doc As Document = host.App.Documents.Add(type)
        For Each r In refersTo
            ' References are added before the save, so the saved file records them.
            doc.AddReference(r)
        Next
        doc.SaveAs(Path.Combine(host.Folder, name), False)
        Return doc
    End Function

    ''' <summary>Frame.iam holding count occurrences of a saved, closed part of that name.</summary>
    Private Shared Function Frame(host As Host, partName As String, count As Integer) As AssemblyDocument
        ' The part is closed first, so the assembly places it from its file on disk.
        Saved(host, DocumentTypeEnum.kPartDocumentObject, partName).Close()
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        For i = 1 To count
            asm.ComponentDefinition.Occurrences.Add(Path.Combine(host.Folder, partName), Nothing)
        Next
        asm.SaveAs(Path.Combine(host.Folder, "Frame.iam"), False)
        Return asm
    End Function

    Private Shared Function References(fileName As String, host As Host) As String
        ' Opens the file invisibly and joins the file names of its references with ";", in the
        ' order the descriptors come.
        Dim doc As Document = host.App.Documents.Open(fileName, False)
        Return String.Join(";", doc.File.ReferencedFileDescriptors.Cast(Of FileDescriptor)().Select(Function(d) Path.GetFileName(d.FullFileName)))
    End Function

    <Fact>
    Public Sub EnhancedSaveAsCopiesThePartAndItsDrawing()
        Using host As New Host()
            ' An unsaved part is active, so the command is expected to refuse with the message
            ' checked below.
            host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            host.Answer("OK")
            host.Click("EnhancedSaveAsCommand")
            Assert.Contains("You must save the active document before continuing.", host.Messages)

            Dim part = Saved(host, DocumentTypeEnum.kPartDocumentObject, "Plate.ipt")
            part.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "Plate-A"
            Saved(host, DocumentTypeEnum.kDrawingDocumentObject, "Plate.idw", part.FullFileName).Close()
            part.Activate()
            ' The new name is given without an extension. The copy is expected as Bracket.ipt, and
            ' its drawing as Bracket.idw.
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Bracket"))
            host.Answer("Yes")   ' copy the drawing too
            host.Click("EnhancedSaveAsCommand")

            Dim copy = host.App.ActiveDocument
            Assert.Equal(Path.Combine(host.Folder, "Bracket.ipt"), copy.FullFileName)
            ' The part number "Plate-A" becomes "Bracket-A": the old base name is swapped for the
            ' new one, keeping the rest.
            Assert.Equal("Bracket-A", copy.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value)
            Assert.Equal(host.App.UserName, copy.PropertySets.Item("Summary Information").Item("Author").Value)
            Assert.Equal("Bracket.ipt", References(Path.Combine(host.Folder, "Bracket.idw"), host))
            ' The original drawing must still point at the original part, so only the copy was
            ' redirected.
            Assert.Equal("Plate.ipt", References(Path.Combine(host.Folder, "Plate.idw"), host))
        End Using
    End Sub

    <Fact>
    Public Sub EnhancedSaveAsOfADrawingAndItsModelLeavesTheReopenedDrawingActive()
        Using host As New Host()
            Dim part = Saved(host, DocumentTypeEnum.kPartDocumentObject, "Plate.ipt")
            ' Unlike the test above, the drawing stays open and the part is not activated again.
            Saved(host, DocumentTypeEnum.kDrawingDocumentObject, "Plate.idw", part.FullFileName)
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Bracket"))
            host.Answer("Yes")   ' copy and replace the model too
            host.Click("EnhancedSaveAsCommand")

            Dim active = host.App.ActiveDocument
            Assert.Equal(Path.Combine(host.Folder, "Bracket.idw"), active.FullFileName)
            ' The active document must be one of the open documents, not a stale object from
            ' before the reopen.
            Assert.Contains(active, host.App.Documents.Cast(Of Document)())
            Assert.Equal("Bracket.ipt", References(active.FullFileName, host))
        End Using
    End Sub

    <Fact>
    Public Sub EnhancedSaveAsKeepsTheDrawingTheUserHasOpenWithItsEdits()
        Using host As New Host()
            Dim part = Saved(host, DocumentTypeEnum.kPartDocumentObject, "Hub.ipt")
            Dim drawing = Saved(host, DocumentTypeEnum.kDrawingDocumentObject, "Hub.idw", part.FullFileName)
            ' An unsaved edit on the open drawing, which the command must not lose by closing or
            ' reloading it.
            drawing.PropertySets.Item("Summary Information").Item("Title").Value = "Unsaved title"
            part.Activate()
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Hub2"))
            host.Answer("Yes")   ' copy the drawing too
            host.Click("EnhancedSaveAsCommand")

            ' The same object must still be registered under its file name.
            Assert.Same(drawing, host.App.Documents.ItemByName(drawing.FullFileName))
            Assert.Equal("Unsaved title", drawing.PropertySets.Item("Summary Information").Item("Title").Value)
            Assert.Equal("Hub2.ipt", References(Path.Combine(host.Folder, "Hub2.idw"), host))
        End Using
    End Sub

    <Fact>
    Public Sub CopyReplaceDerivedReferenceCopiesTheBaseAndRepointsThePart()
        Using host As New Host()
            Dim base = Saved(host, DocumentTypeEnum.kPartDocumentObject, "Base.ipt")
            Saved(host, DocumentTypeEnum.kDrawingDocumentObject, "Base.idw", base.FullFileName).Close()
            base.Close()
            Dim derived = Saved(host, DocumentTypeEnum.kPartDocumentObject, "Derived.ipt", base.FullFileName)

            ' Cancel in the file dialog changes nothing.
            host.Click("ReplaceDerivedReferenceCommand")
            ' Inventor collections start at 1, so this is the derived part's only reference.
            Assert.Equal("Base.ipt", Path.GetFileName(derived.File.ReferencedFileDescriptors(1).FullFileName))

            ' Here the answer carries the extension and is used as given.
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Base2.ipt"))
            host.Answer("Yes")   ' copy the drawing too
            host.Click("CopyReplaceDerivedReferenceCommand")

            Assert.Equal("Base2.ipt", Path.GetFileName(derived.File.ReferencedFileDescriptors(1).FullFileName))
            Assert.Equal("Base2.ipt", References(Path.Combine(host.Folder, "Base2.idw"), host))
            ' No failure message starting with "Unable" may appear, even though the base part and
            ' its drawing were closed beforehand.
            Assert.Empty(host.Messages.Where(Function(m) m.StartsWith("Unable")))
        End Using
    End Sub

    <Fact>
    Public Sub CopyReplaceReferenceGivesThePresentationACopyOfItsAssembly()
        Using host As New Host()
            Dim asm = Saved(host, DocumentTypeEnum.kAssemblyDocumentObject, "Pump.iam")
            host.Answer("OK")
            host.Click("CopyReplaceReferenceCommand")
            ' An assembly is active, not a presentation, so the command refuses.
            Assert.Contains("Please open a presentation document to run this command", host.Messages)

            ' The assembly is closed before the presentation refers to it.
            asm.Close()
            Dim ipn = Saved(host, DocumentTypeEnum.kPresentationDocumentObject, "Pump.ipn", asm.FullFileName)
            Dim copy = Path.Combine(host.Folder, "Pump2.iam")
            host.App.FileDialogAnswers.Enqueue(copy)
            host.Answer("OK")
            host.Click("CopyReplaceReferenceCommand")

            Assert.Contains("Reference replaced to " & copy & vbCrLf & "Browser display updates when file reopened.", host.Messages)
            ' Saved and closed, so References reads the reference back from the file on disk.
            ipn.Save()
            ipn.Close()
            Assert.Equal("Pump2.iam", References(ipn.FullFileName, host))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndReplaceComponentReplacesThePickedOccurrenceWithACopy()
        Using host As New Host()
            Dim asm = Frame(host, "Bolt.ipt", 2)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim bolt = Path.Combine(host.Folder, "Bolt.ipt")

            ' A file the assembly already uses is refused.
            asm.SelectSet.Select(occs(2))
            host.App.FileDialogAnswers.Enqueue(bolt)
            host.Answer("OK")
            host.Click("CopyAndReplaceComponentCommand")
            Assert.Contains("Failed to overwrite file because it is referenced in the current assembly", host.Messages)

            ' The user picks the first occurrence and replaces only that one.
            asm.SelectSet.Clear()
            ' With the selection cleared, the command takes its occurrence from the pick queue
            ' instead.
            host.App.CommandManager.Picks.Enqueue(occs(1))
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Bolt - Copy"))
            host.Answer("No")
            host.Click("CopyAndReplaceComponentCommand")

            Assert.Equal(Path.Combine(host.Folder, "Bolt - Copy.ipt"), occs(1).ReferencedFileName)
            Assert.Equal(bolt, occs(2).ReferencedFileName)
            Assert.Same(asm, host.App.ActiveDocument)
            asm.Save()
            asm.Close()
            ' After saving, the assembly's file lists the copy first, then the original still used
            ' by the second occurrence.
            Assert.Equal("Bolt - Copy.ipt;Bolt.ipt", References(asm.FullFileName, host))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndReplaceComponentWithAPartWindowOpenReplacesTheOccurrence()
        Using host As New Host()
            Dim asm = Frame(host, "Bolt.ipt", 1)
            Dim occ = asm.ComponentDefinition.Occurrences(1)
            Saved(host, DocumentTypeEnum.kPartDocumentObject, "Nut.ipt")   ' a part window opened after the assembly
            asm.Activate()

            asm.SelectSet.Select(occ)
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Bolt - Copy"))
            host.Answer("OK")   ' for an error message, should one show
            host.Click("CopyAndReplaceComponentCommand")

            Assert.Empty(host.Messages)
            Assert.Equal(Path.Combine(host.Folder, "Bolt - Copy.ipt"), occ.ReferencedFileName)
            Assert.Same(asm, host.App.ActiveDocument)
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndReplaceComponentOfEveryOccurrenceKeepsTheirNamesUnique()
        Using host As New Host()
            Dim asm = Frame(host, "Rail.ipt", 3)
            Dim occs = asm.ComponentDefinition.Occurrences

            asm.SelectSet.Select(occs(2))
            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Rail-S"))
            host.Answer("Yes")   ' replace all occurrences
            host.Click("CopyAndReplaceComponentCommand")

            ' All three names are expected to follow the copy's name with suffixes 1 to 3, none
            ' repeated.
            Assert.Equal({"Rail-S:1", "Rail-S:2", "Rail-S:3"}, occs.Cast(Of ComponentOccurrence)().Select(Function(o) o.Name).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuOfOneSelectedOccurrenceOpensItsLocationAndCopiesAndReplacesIt()
        Using host As New Host()
            Dim asm = Frame(host, "Bolt.ipt", 2)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim bolt = Path.Combine(host.Folder, "Bolt.ipt")
            asm.SelectSet.Select(occs(2))

            Dim menu = host.App.CommandManager.UserInputEvents.ShowContextMenu()
            ' With one occurrence selected, the context menu is expected to hold exactly these two
            ' commands, in this order.
            Assert.Equal({"Open File Location", "Copy And Replace Component"}, menu.Controls.Cast(Of ControlDefinition)().Select(Function(c) c.DisplayName))

            ' The path shown in Explorer is expected to be the selected occurrence's file.
            Assert.Equal(bolt, Host.ExplorerShown(Sub() menu.Controls("Open File Location").Execute()))

            host.App.FileDialogAnswers.Enqueue(Path.Combine(host.Folder, "Bolt - Copy"))
            ' "No" limits the replacement to the selected occurrence, so the first keeps Bolt.ipt
            ' and only the second points at the copy.
            host.Answer("No")
            menu.Controls("Copy And Replace Component").Execute()
            Assert.Equal(bolt, occs(1).ReferencedFileName)
            Assert.Equal(Path.Combine(host.Folder, "Bolt - Copy.ipt"), occs(2).ReferencedFileName)
        End Using
    End Sub

End Class
