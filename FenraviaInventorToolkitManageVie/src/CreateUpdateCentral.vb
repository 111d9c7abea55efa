' Builds and updates design view representations for an Inventor assembly from collected component
' properties. MainCode first gathers those properties into two dictionaries, one keyed by
' component definition and one by occurrence, then passes both to the create, update and
' multiple-rep routines. SetOccVis and SetVirtOccVis sort occurrences into collections to be made
' visible or hidden. CreateAttributeOnRep tags a rep with one string attribute inside a named
' attribute set.
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports Inventor

Imports Fenravia.InventorToolkit.ManageViewReps.Forms.formOutput
Imports Fenravia.InventorToolkit.ManageViewReps.Forms
Imports Fenravia.InventorToolkit.ManageViewReps.BaseMethods
Imports Fenravia.InventorToolkit.ManageViewReps.VBMethods

Partial Module CreateUpdateCentral

    ''' <summary>
    ''' The ByRef DictDefProps is replaced by whichever builder runs, so the caller sees the new
    ''' dictionary after the call, while DictOccProps lives only for this run.
    ''' </summary>
    Public Sub MainCode(ByRef InvApp As Inventor.Application, ByRef oDef As AssemblyComponentDefinition, ByRef oDoc As AssemblyDocument, WIPViewRepName As String, AttributeSetName As String, ByRef oViewReps As DesignViewRepresentations, VRDict As Dictionary(Of String, Byte), ListVRALL As List(Of Integer), ListVRCreate As List(Of Integer), ListVRUpdate As List(Of Integer), RowGenListMultCount As Integer, ByRef DictMultAttrs As Dictionary(Of String, String), ByRef DictPropstoCheck As Dictionary(Of String, String), ByRef DictEachValueCollection As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByRef DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), ByRef ListofQueryDictCreate As List(Of Dictionary(Of String, String)), ByRef ListofQueryDictUpdate As List(Of Dictionary(Of String, String)), ByRef DataGridView1 As DataGridView, IgnoreCase As Boolean, IncludeVirtual As Boolean, PartsAndAssemblies As Boolean, AllLevels As Boolean, Lock As Boolean, QuickUpdateCount As Integer, FitToScreenOnCreate As Boolean)
        ' Case BoolTrue matches when the tested flag is True, so each Select Case below acts as an
        ' If/Else.
        Dim BoolTrue As Boolean = True
        ' Starts empty and goes to the selected builder, which can fill it because a Dictionary is
        ' a reference type. The create, update and multiple-rep calls below then all read this
        ' same instance.
        Dim DictOccProps As New Dictionary(Of ComponentOccurrence, Dictionary(Of String, String))

        ' AllLevels chooses top-level-only or all-levels traversal, and PartsAndAssemblies chooses
        ' parts only or parts and assemblies, giving four builders. For example, AllLevels False
        ' with PartsAndAssemblies True runs BuildDictDefPropsAsmTopLevel.
        Select Case AllLevels
            Case False
                Select Case PartsAndAssemblies
                    Case False
                        DictDefProps = OccProcessingParts.BuildDictDefPropsPartsTopLevel(oDoc, DictPropstoCheck, DictEachValueCollection, InvApp, RowGenListMultCount, IncludeVirtual, DictOccProps)
                    Case BoolTrue
                        DictDefProps = OccProcessingAsms.BuildDictDefPropsAsmTopLevel(oDoc, DictPropstoCheck, DictEachValueCollection, InvApp, RowGenListMultCount, IncludeVirtual, DictOccProps)
                End Select
            Case BoolTrue
                Select Case PartsAndAssemblies
                    Case False
                        DictDefProps = OccProcessingParts.BuildDictDefPropsPartsAllLevels(oDoc, DictPropstoCheck, DictEachValueCollection, InvApp, RowGenListMultCount, IncludeVirtual, DictOccProps)
                    Case BoolTrue
                        DictDefProps = OccProcessingAsms.BuildDictDefPropsAsmAllLevels(oDoc, DictPropstoCheck, DictEachValueCollection, InvApp, RowGenListMultCount, IncludeVirtual, DictOccProps)
                End Select
        End Select

        ' With a grid present, new reps are created before existing ones are updated, and both run
        ' only when ListVRALL has entries. Without a grid, only the update runs, and only when
        ' QuickUpdateCount is positive.
        If Not IsNothing(DataGridView1) Then
            If ListVRALL.Count > 0 Then
                CreateNewViewRep(InvApp, ListofQueryDictCreate, oViewReps, oDef, DictDefProps, WIPViewRepName, AttributeSetName, DataGridView1, Lock, IgnoreCase, DictOccProps, IncludeVirtual, FitToScreenOnCreate)
                UpdateExistingViewRep(InvApp, ListofQueryDictUpdate, oViewReps, oDef, DictDefProps, WIPViewRepName, AttributeSetName, DataGridView1, Lock, IgnoreCase, DictOccProps, IncludeVirtual, FitToScreenOnCreate)
            End If
        ElseIf QuickUpdateCount > 0 Then
            ' DataGridView1 is Nothing on this path and is still passed through to the update.
            UpdateExistingViewRep(InvApp, ListofQueryDictUpdate, oViewReps, oDef, DictDefProps, WIPViewRepName, AttributeSetName, DataGridView1, Lock, IgnoreCase, DictOccProps, IncludeVirtual, FitToScreenOnCreate)
        End If

        ' Runs after the single create and update steps, with or without a grid, whenever
        ' RowGenListMultCount is positive.
        If RowGenListMultCount > 0 Then
            MultipleViewRepCreation.CreateUpdateMultReps(DictDefProps, DictEachValueCollection, VRDict, oViewReps, WIPViewRepName, DictMultAttrs, oDef, AttributeSetName, DataGridView1, IgnoreCase, Lock, DictOccProps, IncludeVirtual, FitToScreenOnCreate, InvApp)
        End If
    End Sub

    ''' <summary>
    ''' Every occurrence the enumerator yields goes into one collection: Off when CheckOn is False,
    ''' On otherwise. oOcc is only forwarded.
    ''' </summary>
    Public Sub SetOccVis(CheckOn As Boolean, ByRef CollUpdateVisibleOn As ObjectCollection, ByRef CollUpdateVisibleOff As ObjectCollection, oOcc As ComponentOccurrence, oOccEnum As ComponentOccurrencesEnumerator)
        If Not CheckOn Then
            VisColl(oOccEnum, CollUpdateVisibleOff, oOcc)
        Else
            VisColl(oOccEnum, CollUpdateVisibleOn, oOcc)
        End If
    End Sub

    ''' <summary>
    ''' Adds the occurrence only when its current state OccOn differs from the wanted state CheckOn.
    ''' OccOn True with CheckOn False goes to Off, OccOn False with CheckOn True goes to On, and
    ''' equal values add nothing.
    ''' </summary>
    Public Sub SetVirtOccVis(OccOn As Boolean, CheckOn As Boolean, ByRef CollUpdateVisibleOn As ObjectCollection, ByRef CollUpdateVisibleOff As ObjectCollection, oOcc As ComponentOccurrence)
        If OccOn AndAlso Not CheckOn Then
            CollUpdateVisibleOff.Add(oOcc)
        ElseIf Not OccOn AndAlso CheckOn Then
            CollUpdateVisibleOn.Add(oOcc)
        End If
    End Sub

    Public Sub VisColl(E As ComponentOccurrencesEnumerator, C As ObjectCollection, O As ComponentOccurrence)
        ' O serves as the loop variable, so the value passed for it is replaced by each occurrence
        ' in turn. An empty enumerator leaves C unchanged.
        For Each O In E
            C.Add(O)
        Next
    End Sub

    Public Sub CreateAttributeOnRep(AttributeValue As String, ByRef oViewRep As DesignViewRepresentation, AttributeSetName As String)
        Dim oAttribSets As AttributeSets = oViewRep.AttributeSets
        Try
            ' Creates the named set with False as its second argument and adds one string
            ' attribute "A" holding AttributeValue. Any exception from either Add is swallowed, so
            ' a failure leaves the rep without the attribute and the caller is not told.
            oAttribSets.Add(AttributeSetName, False).Add("A", ValueTypeEnum.kStringType, AttributeValue)
        Catch ex As Exception
        End Try
    End Sub

End Module
