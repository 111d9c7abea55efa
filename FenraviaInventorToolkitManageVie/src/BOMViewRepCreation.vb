Imports Inventor

''' <summary>
''' One design view representation per row of the assembly's structured BOM: named BOMViewRepID,
''' the item number and (with IncludeFNInBOM) the first file name, made from the work rep, showing
''' the row's occurrences and carrying BOMAttr in AttributeSetName. BOM reps of rows that no
''' longer exist are deleted.
''' </summary>
Module BOMViewRepCreation

    Public Sub CreateOrUpdateBOM(ByVal oWIPRep As DesignViewRepresentation, ByVal InvApp As Inventor.Application, ByVal Title As String, ByVal InstallLoc As String,
                                 ByVal BOMViewRepID As String, ByVal BOMAttr As String, ByVal RenumberBOM As Boolean, ByVal IncludeVirtual As Boolean,
                                 ByVal FitToScreen As Boolean, ByVal ZoomWithTransition As Boolean, ByVal LockAfter As Boolean, ByVal FitToScreenOnCreate As Boolean,
                                 ByVal IncludeFNInBOM As Boolean, ByVal OneOccurrenceOnly As Boolean, ByVal AttributeSetName As String)

        Dim oDoc As AssemblyDocument = InvApp.ActiveEditDocument
        Dim oDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
        Dim oViewReps As DesignViewRepresentations = oDef.RepresentationsManager.DesignViewRepresentations

        Dim oBOM As BOM = oDef.BOM
        oBOM.StructuredViewEnabled = True
        Dim oBOMView As BOMView = oBOM.BOMViews.Item("Structured")
        If RenumberBOM Then oBOMView.Renumber(1, 1)

        ' The BOM reps there are now; those no row makes again are deleted at the end.
        Dim OldBOMReps As New List(Of String)
        For Each oRep As DesignViewRepresentation In oViewReps
            If oRep.Name.StartsWith(BOMViewRepID) Then OldBOMReps.Add(oRep.Name)
        Next

        Dim oOccsColl As ObjectCollection = InvApp.TransientObjects.CreateObjectCollection
        For Each oRow As BOMRow In oBOMView.BOMRows
            Dim oRowDef As ComponentDefinition = oRow.ComponentDefinitions.Item(1)
            If TypeOf oRowDef Is VirtualComponentDefinition AndAlso Not IncludeVirtual Then Continue For

            Dim RepName As String = BOMViewRepID & oRow.ItemNumber
            If IncludeFNInBOM Then RepName = RepName & " " & RowFileName(oRowDef)

            Dim oViewRep As DesignViewRepresentation
            If OldBOMReps.Contains(RepName) Then
                OldBOMReps.Remove(RepName)
                oViewRep = oViewReps.Item(RepName)
                oViewRep.Activate()
                If oViewRep.Locked Then oViewRep.Locked = False
                oViewRep.HideAll()
            Else
                oWIPRep.Activate()
                oViewRep = oViewReps.Add(RepName, False)
                oViewRep.Activate()
            End If
            CreateUpdateCentral.CreateAttributeOnRep(BOMAttr, oViewRep, AttributeSetName)

            oOccsColl.Clear()
            For Each oOcc As ComponentOccurrence In oRow.ComponentOccurrences
                oOccsColl.Add(oOcc)
                If OneOccurrenceOnly Then Exit For
            Next
            If oOccsColl.Count > 0 Then oViewRep.SetVisibilityOfOccurrences(oOccsColl, True)

            If FitToScreenOnCreate Then CreateUpdateCentral.ApplyFitToScreen(InvApp)
            If LockAfter Then oViewRep.Locked = True
        Next

        ' Reps of rows that are gone; the active one is left (it can't be deleted).
        oWIPRep.Activate()
        For Each RepName As String In OldBOMReps
            Try
                oViewReps.Item(RepName).Delete()
            Catch
            End Try
        Next
    End Sub

    ''' <summary>The row's first file name (a virtual component's name).</summary>
    Private Function RowFileName(ByVal oRowDef As ComponentDefinition) As String
        If TypeOf oRowDef Is VirtualComponentDefinition Then Return CType(oRowDef, VirtualComponentDefinition).DisplayName
        Return System.IO.Path.GetFileName(CType(oRowDef.Document, Document).FullFileName)
    End Function

End Module
