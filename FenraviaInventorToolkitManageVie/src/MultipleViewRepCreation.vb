' Builds one design view representation per distinct value of each queried property found in an
' assembly's referenced documents. Each of those representations shows the occurrences whose
' component has that value and hides the others. BuildDictEachValueColl must run first. It fills
' the outer dictionary, keyed by property name, and through InitialMultQTYCount and
' AddToDictEachValue it gives every distinct value a pair of empty ObjectCollections keyed
' "True_value" and "False_value". CreateUpdateMultReps then fills those pairs with occurrences and
' applies them as visibility. It updates representations already named in VRDict, creates the rest
' from the work-in-progress representation, and deletes leftover ones. The grid helpers reset the
' row that drove each property.
Imports System.Windows.Forms
Imports Inventor
Module MultipleViewRepCreation
    ''' <summary>
    ''' Returns property name → (value key → occurrence collection), with all collections still
    ''' empty; DictPropstoCheck, DictMultAttrs and RepNamesCount are filled as side effects for the
    ''' caller.
    ''' </summary>
    Public Function BuildDictEachValueColl(RowGenList As List(Of Integer), ByRef oDoc As AssemblyDocument, ByRef DictPropstoCheck As Dictionary(Of String, String), ThisApp As Inventor.Application, ByRef RepNamesCount As Integer, ByRef DictMultAttrs As Dictionary(Of String, String), IgnoreCase As Boolean, DGV As DataGridView, AllLevels As Boolean, PartsAndAssemblies As Boolean) As Dictionary(Of String, Dictionary(Of String, ObjectCollection))
        Dim IgnoreCaseOrdinal As Boolean = True
        Dim ListofMultQuery As List(Of Dictionary(Of String, String))
        Dim CurrentProp As String

        Dim DictEachValueCollector As New Dictionary(Of String, Dictionary(Of String, ObjectCollection))

        ' Each query dictionary carries at least the keys "Prop1", "Prop1Set" and "AttrFinal", all
        ' read below.
        ListofMultQuery = ViewRepsManageForm.BuildListofQueryDict(DGV, RowGenList)

        For Each QueryDict As Dictionary(Of String, String) In ListofMultQuery

            CurrentProp = QueryDict("Prop1")

            ' IgnoreCaseOrdinal is always True, so with IgnoreCase set the inner check always
            ' passes and the value keys compare ordinally without case, which makes "Steel" and
            ' "steel" share one entry.
            Select Case IgnoreCase
                Case True
                    If IgnoreCase = IgnoreCaseOrdinal Then
                        Dim D1 As New Dictionary(Of String, ObjectCollection)(StringComparer.OrdinalIgnoreCase)
                        ' Dictionary.Add throws if two grid rows name the same property, so each
                        ' property may appear only once per call.
                        DictEachValueCollector.Add(key:=CurrentProp, value:=D1)
                    End If
                Case Else
                    Dim D1 As New Dictionary(Of String, ObjectCollection)
                    DictEachValueCollector.Add(key:=CurrentProp, value:=D1)
            End Select

            DictPropstoCheck.Add(key:=CurrentProp, value:=QueryDict("Prop1Set"))

            DictMultAttrs.Add(key:=CurrentProp, value:=QueryDict("AttrFinal"))

        Next

        ' AllReferencedDocuments walks every nesting level, while ReferencedDocuments only gives
        ' the assembly's direct references; PartsAndAssemblies then decides whether sub-assembly
        ' documents contribute values too.
        If AllLevels = True Then
            If PartsAndAssemblies = False Then
                For Each oOccDoc As Document In oDoc.AllReferencedDocuments

                    If oOccDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                        ' RepNamesCount is passed by reference and grows by one per new distinct
                        ' value, giving the caller the number of representations to expect.
                        InitialMultQTYCount(Doc:=oOccDoc, ListofMultQuery:=ListofMultQuery, DictEachValueCollector:=DictEachValueCollector, ThisApp:=ThisApp, RepNamesMult:=RepNamesCount)
                    End If
                Next
            Else
                For Each oOccDoc As Document In oDoc.AllReferencedDocuments

                    If oOccDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject _
                    OrElse oOccDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then

                        InitialMultQTYCount(Doc:=oOccDoc, ListofMultQuery:=ListofMultQuery, DictEachValueCollector:=DictEachValueCollector, ThisApp:=ThisApp, RepNamesMult:=RepNamesCount)
                    End If
                Next
            End If
        Else
            If PartsAndAssemblies = False Then

                For Each oOccDoc As Document In oDoc.ReferencedDocuments
                    If oOccDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                        InitialMultQTYCount(Doc:=oOccDoc, ListofMultQuery:=ListofMultQuery, DictEachValueCollector:=DictEachValueCollector, ThisApp:=ThisApp, RepNamesMult:=RepNamesCount)
                    End If
                Next
            Else

                For Each oOccDoc As Document In oDoc.ReferencedDocuments
                    If oOccDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject _
                    OrElse oOccDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then

                        InitialMultQTYCount(Doc:=oOccDoc, ListofMultQuery:=ListofMultQuery, DictEachValueCollector:=DictEachValueCollector, ThisApp:=ThisApp, RepNamesMult:=RepNamesCount)
                    End If
                Next
            End If
        End If

        Return DictEachValueCollector
    End Function

    ''' <summary>
    ''' Every query is evaluated against this single document, so one document can add a value under
    ''' several properties.
    ''' </summary>
    Public Sub InitialMultQTYCount(ByRef Doc As Document, ListofMultQuery As List(Of Dictionary(Of String, String)), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ThisApp As Inventor.Application, ByRef RepNamesMult As Integer)
        Dim PropName As String, PropValue As String
        For Each QueryDict As Dictionary(Of String, String) In ListofMultQuery
            PropName = QueryDict("Prop1")
            PropValue = GetPropFromDoc(PropSet:=QueryDict("Prop1Set"), PropName:=QueryDict("Prop1"), Doc:=Doc)
            ' Empty or null values are grouped under the literal value "Blank", so such documents
            ' still get a "Prop is Blank" representation.
            If String.IsNullOrEmpty(PropValue) = True Then
                PropValue = "Blank"
            End If
            AddToDictEachValue(DictEachValueCollector, PropName, PropValue, ThisApp, RepNamesMult)
        Next
    End Sub

    ''' <summary>
    ''' Example: PropName "Material", PropValue "Steel" adds "True_Steel" and "False_Steel" once; a
    ''' second Steel document finds "True_Steel" and changes nothing, so the counter only counts
    ''' distinct values.
    ''' </summary>
    Public Sub AddToDictEachValue(ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), PropName As String, PropValue As String, ThisApp As Inventor.Application, ByRef RepNamesMult As Integer)
        If DictEachValueCollector(PropName).ContainsKey("True_" & PropValue) = False Then
            Dim Obj1 As ObjectCollection = ThisApp.TransientObjects.CreateObjectCollection
            DictEachValueCollector(PropName).Add(key:="True_" & PropValue, value:=Obj1)
            Dim Obj2 As ObjectCollection = ThisApp.TransientObjects.CreateObjectCollection
            DictEachValueCollector(PropName).Add(key:="False_" & PropValue, value:=Obj2)
            RepNamesMult = RepNamesMult + 1
        End If
    End Sub

    ''' <summary>
    ''' Same pairing as AddToDictEachValue but for virtual occurrences: unknown property names are
    ''' skipped rather than throwing, and the counter is not touched.
    ''' </summary>
    Public Sub AddToDictEachValueVirt(ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), PropName As String, PropValue As String, ThisApp As Inventor.Application)
        If DictEachValueCollector.ContainsKey(PropName) Then
            If DictEachValueCollector(PropName).ContainsKey("True_" & PropValue) = False Then
                Dim Obj1 As ObjectCollection = ThisApp.TransientObjects.CreateObjectCollection
                DictEachValueCollector(PropName).Add(key:="True_" & PropValue, value:=Obj1)
                Dim Obj2 As ObjectCollection = ThisApp.TransientObjects.CreateObjectCollection
                DictEachValueCollector(PropName).Add(key:="False_" & PropValue, value:=Obj2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any failure reading the value gives the literal "DOES NOT EXIST", which then becomes an
    ''' ordinary value with its own representation.
    ''' </summary>
    Public Function GetPropFromDoc(PropSet As String, PropName As String, Doc As Document) As String
        Dim PSet As PropertySet = Doc.PropertySets.Item(PropSet)
        Dim PropValue As String
        Try
            PropValue = Doc.PropertySets(PropSet).Item(PropName).Value
        Catch
            PropValue = "DOES NOT EXIST"
        End Try
        Return PropValue
    End Function

    ''' <summary>
    ''' O only serves as the loop variable; every occurrence in the enumerator is appended to C.
    ''' </summary>
    Public Sub AddAllOccs(E As ComponentOccurrencesEnumerator, C As ObjectCollection, O As ComponentOccurrence)
        For Each O In E
            C.Add(O)
        Next
    End Sub

    ''' <summary>
    ''' Each occurrence ends up in at most one of a value's two collections per pass. The True
    ''' collection is made visible and the False collection hidden in that value's representation.
    ''' </summary>
    Public Sub CreateUpdateMultReps(DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByRef VRDict As Dictionary(Of String, Byte), ByRef oViewReps As DesignViewRepresentations, oWIPRepName As String, DictMultAttrs As Dictionary(Of String, String), ByRef oDef As AssemblyComponentDefinition, AttributeSetName As String, DGV As DataGridView, IgnoreCase As Boolean, Lock As Boolean, oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)), IncludeVirt As Boolean, FitToScreenOnCreate As Boolean, InvApp As Inventor.Application)

        Dim MatchStatus As Boolean = False
        Dim RepName As String
        Dim PropUnique As String
        Dim oOccDict As ComponentOccurrence = Nothing
        Dim RepNameFalse As String
        Dim CleanVal As String
        Dim oOccs As ComponentOccurrences = oDef.Occurrences
        Dim oOccE As ComponentOccurrencesEnumerator = Nothing
        Dim oViewRep As DesignViewRepresentation = Nothing
        Dim Val As String
        Dim EachValueCollector As Dictionary(Of String, ObjectCollection)
        Dim IsNothingBool As Boolean = IsNothing(DGV)
        Dim RowMatch As DataGridViewRow = Nothing
        Dim RowSelTestString As String
        Dim oRepMng As RepresentationsManager = oDef.RepresentationsManager

        ' Stale representations are found at the end, so VRDict must hold the names of existing
        ' representations on entry.
        For Each Rep As KeyValuePair(Of String, Dictionary(Of String, ObjectCollection)) In DictEachValueCollector

            EachValueCollector = Rep.Value
            PropUnique = Rep.Key
            If IsNothingBool = False Then
                ' When a grid is given, the first row whose third cell starts with "Prop - Rep" is
                ' taken as this property's row; RowMatch is not cleared between properties.
                For Each Row In DGV.Rows
                    If Row.Cells(2).Value.StartsWith(PropUnique & " - Rep") = True Then
                        Row.Selected = True
                        RowMatch = Row
                        Exit For
                    End If

                Next
            End If

            ' No document yielded any value for this property, so a single placeholder
            ' representation named "Prop is Nothing" is added.
            If EachValueCollector.Count = 0 Then
                RepName = PropUnique & " is Nothing"
                oViewRep = oViewReps.Add(RepName, False)
                CreateAttributeOnRep(DictMultAttrs(PropUnique), oViewRep, AttributeSetName)

                If IsNothingBool = False Then
                    MakeGVRowNotBold(RowIndex:=RowMatch.Index, DGV:=DGV)
                    MakeGVRowUnTicked(RowIndex:=RowMatch.Index, DGV:=DGV)
                    Try
                        RowMatch.Selected = False
                    Catch

                    End Try
                End If
            Else


                ' Only the "True_" keys drive the loop; the matching "False_" collection is
                ' reached through RepNameFalse.
                For Each Rep2 As KeyValuePair(Of String, ObjectCollection) In EachValueCollector
                    Val = Rep2.Key
                    If Val.Contains("False_") = True Then
                        'ignore false values for now
                    Else
                        ' Example: key "True_Steel" for property "Material" gives CleanVal
                        ' "Steel", RepNameFalse "False_Steel" and RepName "Material is Steel".
                        CleanVal = Val.Replace("True_", "")
                        RepNameFalse = "False_" & CleanVal
                        RepName = PropUnique & " is " & CleanVal

                        ' Removing the name from VRDict marks this representation as still in use,
                        ' so the deletion pass at the end skips it.
                        If VRDict.ContainsKey(RepName) = True Then

                            'view rep should be updated
                            VRDict.Remove(RepName)
                            ' The representation is activated and unlocked before its visibility
                            ' is changed, since a locked representation is relocked afterwards
                            ' only when Lock is set.
                            oViewRep = oViewReps.Item(RepName)
                            oViewRep.Activate()
                            If oViewRep.Locked Then oViewRep.Locked = False

                            CreateAttributeOnRep(DictMultAttrs(PropUnique), oViewRep, AttributeSetName)

                            ' Both branches do the same work and differ only in the comparison
                            ' used, which keeps occurrence matching consistent with the case rule
                            ' of the value keys.
                            If IgnoreCase = False Then  ' case sensative
                                For Each DefProps In DictDefProps
                                    oOccE = oOccs.AllReferencedOccurrences(DefProps.Key)
                                    If oOccE.Count > 0 Then

                                        'check match
                                        MatchStatus = Match(actual:=DefProps.Value.Item(PropUnique), Query:=CleanVal)

                                        ' All occurrences of a definition, at any level, go into
                                        ' the True or the False collection according to the
                                        ' definition's value, so every component is explicitly
                                        ' shown or hidden.
                                        AddAllOccs(E:=oOccE, C:=EachValueCollector.Item(MatchStatus.ToString & "_" & CleanVal), O:=oOccDict)

                                    End If
                                Next

                                'Add Virt Occs
                                If IncludeVirt = True Then
                                    ' Virtual occurrences are only queued when their current
                                    ' visibility disagrees with the match. A visible non-match
                                    ' goes to False_ and a hidden match goes to True_, so
                                    ' occurrences already in the right state are left alone.
                                    For Each VirtOcc As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        MatchStatus = VirtOcc.Key.Visible
                                        Dim IsMatch As Boolean = Match(actual:=VirtOcc.Value.Item(PropUnique), Query:=CleanVal)
                                        If MatchStatus <> IsMatch Then
                                            EachValueCollector((Not MatchStatus).ToString & "_" & CleanVal).Add(VirtOcc.Key)
                                        End If
                                    Next
                                End If

                            Else
                                For Each DefProps In DictDefProps
                                    oOccE = oOccs.AllReferencedOccurrences(DefProps.Key)
                                    If oOccE.Count > 0 Then

                                        'check match
                                        MatchStatus = MatchIgnoreCase(actual:=DefProps.Value.Item(PropUnique), Query:=CleanVal)

                                        AddAllOccs(E:=oOccE, C:=EachValueCollector.Item(MatchStatus.ToString & "_" & CleanVal), O:=oOccDict)

                                    End If
                                Next

                                'Add Virt Occs
                                If IncludeVirt = True Then
                                    For Each VirtOcc As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        MatchStatus = VirtOcc.Key.Visible
                                        Dim IsMatch As Boolean = MatchIgnoreCase(actual:=VirtOcc.Value.Item(PropUnique), Query:=CleanVal)
                                        If MatchStatus <> IsMatch Then
                                            EachValueCollector((Not MatchStatus).ToString & "_" & CleanVal).Add(VirtOcc.Key)
                                        End If
                                    Next
                                End If

                            End If

                        Else


                            'create new view rep for the current property value
                            Try
                                ' New representations are added while the work-in-progress
                                ' representation is active; if it does not exist, the Catch
                                ' creates it instead.
                                oViewReps.Item(oWIPRepName).Activate()
                            Catch
                                CreateWIPVR(oViewReps, oRepMng, oWIPRepName)
                            End Try
                            oViewRep = oViewReps.Add(RepName, False)
                            oViewRep.Activate()
                            If oViewRep.Locked Then oViewRep.Locked = False

                            CreateAttributeOnRep(DictMultAttrs(PropUnique), oViewRep, AttributeSetName)

                            ' Unlike the update path, only matching occurrences are collected
                            ' here; non-matching ones are not added to the False collection.
                            For Each DefProps In DictDefProps

                                'check match
                                MatchStatus = If(IgnoreCase, MatchIgnoreCase(DefProps.Value.Item(PropUnique), CleanVal), Match(DefProps.Value.Item(PropUnique), CleanVal))
                                If MatchStatus = True Then
                                    ' Val is the "True_" key itself, so matches land directly in
                                    ' the collection applied as visible below.
                                    AddAllOccs(E:=oOccs.AllReferencedOccurrences(DefProps.Key), C:=EachValueCollector.Item(Val), O:=oOccDict)

                                End If
                            Next

                            'Add Virt Occs
                            If IncludeVirt = True Then
                                For Each VirtOcc As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                    MatchStatus = If(IgnoreCase, MatchIgnoreCase(VirtOcc.Value.Item(PropUnique), CleanVal), Match(VirtOcc.Value.Item(PropUnique), CleanVal))
                                    If MatchStatus = True Then
                                        EachValueCollector(Val).Add(VirtOcc.Key)

                                    End If
                                Next
                            End If

                        End If

                        ' Empty collections are skipped before SetVisibilityOfOccurrences, so only
                        ' the non-empty True and False collections are applied.
                        If EachValueCollector.Item(Val).Count > 0 Then
                            oViewRep.SetVisibilityOfOccurrences(EachValueCollector.Item(Val), True)
                        End If

                        ' In the new-representation path the False collection stays empty, so only
                        ' the update path hides occurrences here.
                        If EachValueCollector.Item(RepNameFalse).Count > 0 Then
                            oViewRep.SetVisibilityOfOccurrences(EachValueCollector.Item(RepNameFalse), False)
                        End If


                        If FitToScreenOnCreate = True Then
                            ApplyFitToScreen(InvApp)
                        End If

                        If Lock = True Then
                            oViewRep.Locked = True
                        End If

                    End If
                Next

                If IsNothingBool = False Then
                    MakeGVRowNotBold(RowIndex:=RowMatch.Index, DGV:=DGV)
                    MakeGVRowUnTicked(RowIndex:=RowMatch.Index, DGV:=DGV)
                    Try
                        RowMatch.Selected = False
                    Catch

                    End Try
                End If

            End If
        Next

        ' Any representation still left in VRDict whose name starts with "Prop is " had no current
        ' value, e.g. "Material is Brass" after no part uses Brass any more, and is deleted.
        For Each Key As String In DictEachValueCollector.Keys
            RowSelTestString = Key & " is "
            For Each VRKey As String In VRDict.Keys
                If VRKey.StartsWith(RowSelTestString) = True Then
                    oViewReps.Item(VRKey).Delete()
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Ordinal, case-sensitive equality; two null strings also count as a match.
    ''' </summary>
    Public Function Match(Actual As String, Query As String) As Boolean
        Return String.Equals(Actual, Query)
    End Function

    ''' <summary>
    ''' Ordinal comparison that ignores case, matching the comparer used for value keys when
    ''' IgnoreCase is set.
    ''' </summary>
    Public Function MatchIgnoreCase(Actual As String, Query As String) As Boolean
        Return String.Equals(Actual, Query, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Resets the whole row to regular 9-point Tahoma, replacing any bold style set when the row
    ''' was marked.
    ''' </summary>
    Public Sub MakeGVRowNotBold(RowIndex As Integer, ByRef DGV As DataGridView)
        Dim defaultStyle As New DataGridViewCellStyle() With {
            .Font = New Font("tahoma", 9, FontStyle.Regular)
        }
        DGV.Rows(RowIndex).DefaultCellStyle = defaultStyle
    End Sub

    ''' <summary>
    ''' Always ticks the last row, so the grid must contain at least one row.
    ''' </summary>
    Public Sub MakeGVRowTicked(ByRef DGV As DataGridView)
        DGV.Rows(DGV.Rows.Count - 1).Cells("CheckBoxColumn").Value = True
    End Sub

    ''' <summary>
    ''' Clears the tick in the CheckBoxColumn of the given row after its property has been
    ''' processed.
    ''' </summary>
    Public Sub MakeGVRowUnTicked(RowIndex As Integer, ByRef DGV As DataGridView)
        DGV.Rows(RowIndex).Cells("CheckBoxColumn").Value = False
    End Sub

End Module
