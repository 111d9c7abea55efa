Imports System.Runtime.InteropServices
Imports Inventor

Partial Module CreateUpdateCentral


    ''' <summary>
    ''' Builds one design view representation per query row in ListofQueryDictCreate, in list order.
    ''' Each row dictionary must hold "Index", "VRName", "AttrFinal", "Cont1" and "Prop1". "Val1" is
    ''' needed unless the first condition is Exists or DoesNotExist. A row with an "AndOr" key also
    ''' needs "Cont2" and "Prop2", plus "Val2" under the same rule. A missing key throws at the
    ''' point of use, which can be partway through a row after its representation has already been
    ''' added. DictDefProps and oDictVirtOccProps map each definition or virtual occurrence to its
    ''' property values by name. oDictVirtOccProps is only read when IncludeVirtual is True, so it
    ''' may be Nothing otherwise. When the loop finishes, the representation created for the last
    ''' row is left active.
    ''' </summary>
    Public Sub CreateNewViewRep(InvApp As Inventor.Application, ListofQueryDictCreate As List(Of Dictionary(Of String, String)), ByRef oViewReps As DesignViewRepresentations, oDef As AssemblyComponentDefinition _
                              , DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), WIPViewRepName As String, AttributeSetName As String, ByRef DataGridView1 As DataGridView, LockAfter As Boolean, IgnoreCase As Boolean _
                              , oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)), IncludeVirtual As Boolean, FitToScreenOnCreate As Boolean)


        ' Passed unchanged to every VisColl call for every row; this method's own code never
        ' assigns it after this line.
        Dim oParentOcc As ComponentOccurrence = Nothing
        ' Holds the occurrences to show for the current row only. Definition matches reach it
        ' through VisColl and virtual matches through Add. At the end of the pass its Count
        ' decides whether SetVisibilityOfOccurrences is called at all.
        Dim oOccsColl As ObjectCollection
        ' Taken once and used for every row. AllReferencedOccurrences on this collection turns
        ' each matching definition into the occurrences that reference it.
        Dim oOccs As ComponentOccurrences = oDef.Occurrences
        ' Comes from the same oDef that supplies oOccs, so CreateWIPVR works with the
        ' representations manager of the assembly whose occurrences are matched below.
        Dim oRepresentationsManager As RepresentationsManager
        ' Declared at method scope so the clean-up at the end of each pass addresses the same row
        ' that was selected at its start.
        Dim RowIndex As Integer



        ' Used here only to hand to CreateWIPVR.
        oRepresentationsManager = oDef.RepresentationsManager

        ' Must leave a representation named WIPViewRepName in oViewReps, because every row
        ' activates it by that name through Item. It runs once, before the loop, even when
        ' ListofQueryDictCreate is empty.
        CreateWIPVR(oViewReps, oRepresentationsManager, WIPViewRepName)

        ' A single collection is reused for all rows and emptied at the start of each pass. This
        ' keeps occurrences matched for one view from carrying over into the next.
        oOccsColl = InvApp.TransientObjects.CreateObjectCollection

        ' Rows are handled strictly one after another. Each pass creates, fills and optionally
        ' locks one representation before the next begins. An empty list does nothing beyond the
        ' WIP setup above.
        For Each dictCreate In ListofQueryDictCreate

            ' The stored value is a string and is converted to Integer on assignment, so a
            ' non-numeric value throws InvalidCastException. The result must be a valid index into
            ' DataGridView1.Rows. The row is selected here and deselected at the end of the pass,
            ' so the selection shows which row is being worked on.
            RowIndex = dictCreate("Index")
            ' An index outside 0 to Rows.Count - 1 makes the Rows indexer throw
            ' ArgumentOutOfRangeException. That happens before the WIP representation is
            ' reactivated and before anything is added, so a bad index stops the method with no
            ' representation made for that row.
            DataGridView1.Rows(RowIndex).Selected = True

            ' Cleared before any matching, so an empty collection at the end of the pass means
            ' this row's own conditions matched nothing.
            oOccsColl.Clear()
            ' The previous pass ends with its own new representation still active. Reactivating
            ' the WIP representation here means every new representation is added while the same
            ' base representation is active, not while the previous query's view is showing.
            ' Dropping this line would make each row start from the view built for the row before
            ' it.
            oViewReps.Item(WIPViewRepName).Activate()

            ' Passed to Add exactly as stored in the row, with no trimming.
            Dim Name = dictCreate("VRName")

            ' Added before any matching takes place. The representation therefore exists even when
            ' the conditions match nothing or the condition name is not recognised. An exception
            ' later in the row leaves it in place, unlocked and without its grid marks cleared.
            Dim oViewRep As DesignViewRepresentation = oViewReps.Add(Name, False)

            ' Made active before visibility is set and before the optional fit to screen, so the
            ' fit runs with this representation showing. It stays active until the next pass
            ' reactivates the WIP representation, or after the method returns if this is the last
            ' row.
            oViewRep.Activate()

            ' Read before any condition key. A row missing "AttrFinal" therefore throws after its
            ' representation has been added and activated, but before any attribute is written to
            ' it.
            Dim FinalAttr As String = dictCreate("AttrFinal")

            ' The row's final attribute text is attached to the new representation under
            ' AttributeSetName. This happens before the representation's visibility is changed and
            ' before it can be locked.
            CreateAttributeOnRep(FinalAttr, oViewRep, AttributeSetName)


            ' Spaces are stripped so a label such as "Begins With" or "Does Not Contain" matches
            ' the Case labels "BeginsWith" and "DoesNotContain". Letter case is not changed, and
            ' labels are compared exactly as written under the module's Option Compare setting. An
            ' unrecognised value falls through every Case, so no occurrences are added for this
            ' row.
            Dim Cont1 As String = Replace(dictCreate("Cont1"), " ", "")

            ' The branch depends on whether the key is present, not on its value. A row carrying
            ' "AndOr" with an empty or unexpected value takes the two-condition branch. It then
            ' matches neither label below, so no occurrences are added, yet the representation is
            ' still created, optionally locked, and its grid marks cleared.
            If Not (dictCreate.ContainsKey("AndOr")) Then

                ' Only rows without an "AndOr" key arrive here. Each Case runs the same two loops,
                ' definitions first and virtual occurrences second, and differs only in which test
                ' function decides the match. For example, a stored "Ends With" becomes "EndsWith"
                ' and takes the fourth Case.
                Select Case Cont1

                    ' One-condition cases test Prop1 on every definition, then, when
                    ' IncludeVirtual is set, on every virtual occurrence. IgnoreCase is passed to
                    ' the value comparisons but not to the Exists and DoesNotExist tests.
                    Case "Equals"

                        ' A match on a definition shows every occurrence in the assembly that
                        ' references it, so all instances of the same component follow one test
                        ' result. Those occurrences are gathered through VisColl rather than added
                        ' to the collection directly.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' Both property lookups use the dictionary indexer. If a definition's
                            ' inner dictionary lacks the Prop1 name, KeyNotFoundException is
                            ' thrown. That ends the whole method, not just this row, and leaves
                            ' this row's representation added but unlocked.
                            If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next

                        ' Virtual occurrences are matched one at a time from their own property
                        ' dictionary and added directly, without AllReferencedOccurrences or
                        ' VisColl. When IncludeVirtual is False this dictionary is never read.
                        If IncludeVirtual Then
                            ' Enumerating oDictVirtOccProps when it is Nothing throws
                            ' NullReferenceException. A caller that sets IncludeVirtual must
                            ' therefore pass a dictionary, possibly empty, never Nothing. The same
                            ' holds for every virtual loop below.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' A virtual occurrence is judged on its own values only. Two
                                ' virtual occurrences with different Prop1 values get separate
                                ' results, unlike a definition, whose result spreads to every
                                ' occurrence that references it.
                                If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If

                    ' Chosen for a stored "Contains". Val1 is read inside the loops, once per
                    ' tested entry. A row lacking "Val1" therefore throws only when DictDefProps
                    ' or the virtual dictionary has at least one entry. With both empty, the row
                    ' completes and nothing is made visible.
                    Case "Contains"
                        ' Each definition is tested once per row, however many occurrences
                        ' reference it.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' AllReferencedOccurrences sits in the Then part, so it is called only
                            ' for definitions whose Prop1 value passes StringContains. Definitions
                            ' that fail cost only the dictionary lookups and the test.
                            If StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next

                        ' Checked inside each Case rather than once outside the Select, so every
                        ' condition label carries its own virtual loop. With the flag False the
                        ' block is skipped and oDictVirtOccProps is never touched.
                        If IncludeVirtual Then
                            ' Iterates the virtual dictionary in the same pass as the definitions,
                            ' so both kinds of match end up in the one oOccsColl for this row.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' StringContains receives the same three kinds of argument as in
                                ' the definition loop. A definition and a virtual occurrence
                                ' holding the same Prop1 value are therefore tested identically.
                                If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If


                    ' Chosen for a stored "BeginsWith" or "Begins With". Like the other value
                    ' tests, it reads Val1 and passes IgnoreCase to StringBeginsWith.
                    Case "BeginsWith"
                        ' Visits every definition in DictDefProps, whether or not any occurrence
                        ' of it is currently visible.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' Example: if StringBeginsWith returns True for a definition that
                            ' three occurrences reference, all three reach VisColl in one call. If
                            ' it returns False, none of them do.
                            If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next

                        ' Skipped entirely when IncludeVirtual is False, so virtual occurrences
                        ' are then never shown by this row.
                        If IncludeVirtual Then
                            ' Each pair gives a virtual occurrence as its key and that
                            ' occurrence's property values by name as its value.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' A match goes straight into oOccsColl without VisColl, so
                                ' oParentOcc plays no part for virtual occurrences.
                                If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If


                    ' Chosen for a stored "EndsWith" or "Ends With". The flow matches the
                    ' BeginsWith case; only the test function differs.
                    Case "EndsWith"
                        ' The loop ends the row's definition matching. Anything it adds stays in
                        ' oOccsColl until the Clear at the start of the next pass.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' A KeyNotFoundException here leaves oOccsColl holding what earlier
                            ' definitions in this loop added. SetVisibilityOfOccurrences is never
                            ' reached, though, so those matches are not applied.
                            If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next


                        ' Runs only after every definition has been tested, so virtual matches are
                        ' added after definition matches in oOccsColl.
                        If IncludeVirtual Then
                            ' Enumerated afresh for each row, so a virtual occurrence can be shown
                            ' by several rows' representations.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' StringEndsWith decides alone. A virtual occurrence passing it is
                                ' added once per row.
                                If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If


                    ' Chosen for a stored "DoesNotContain" or "Does Not Contain". It still reads
                    ' Val1 and passes IgnoreCase, unlike the Exists and DoesNotExist cases below.
                    Case "DoesNotContain"
                        ' As in the other cases, every definition is tested, and definitions that
                        ' fail add nothing.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' A definition passes when StringDoesNotContain returns True, which
                            ' sends all its referencing occurrences to VisColl. Entries that fail
                            ' add nothing, and no occurrence is hidden by this row.
                            If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next


                        ' Like the value cases above, the virtual block reads Val1 for each
                        ' virtual entry tested.
                        If IncludeVirtual Then
                            ' Requires the Prop1 name in every virtual occurrence's inner
                            ' dictionary, or the indexer throws.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' A virtual occurrence that passes is added directly, independent
                                ' of any definition it shares.
                                If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If


                    ' Exists looks only at the stored value of Prop1; "Val1" is never read, so the
                    ' row need not contain it. The value is fetched with the indexer, so a
                    ' property name absent from the inner dictionary throws here. It does not
                    ' count as a failed Exists test.
                    Case "Exists"
                        ' Only Prop1 is looked up for each definition. The test takes a single
                        ' argument, so neither Val1 nor IgnoreCase affects the result.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' The stored Prop1 value is the only input. Two rows with the Exists
                            ' label and the same Prop1 therefore pass identical arguments to
                            ' StringExists, whatever else they hold.
                            If StringExists(oDefProp.Value(dictCreate("Prop1"))) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next


                        ' Reached with no "Val1" read anywhere in this Case, so a row holding only
                        ' the required keys completes here.
                        If IncludeVirtual Then
                            ' Each virtual entry is tested on its own Prop1 value with the same
                            ' single-argument call.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' A virtual occurrence passing StringExists is added once,
                                ' directly to the shared collection.
                                If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If


                    ' DoesNotExist receives dictCreate("Cont1") as stored, spaces included, not
                    ' the stripped Cont1 used to pick this Case. "Val1" is not read. As with
                    ' Exists, a property name absent from the inner dictionary throws before the
                    ' test runs, rather than counting as not existing.
                    Case "DoesNotExist"
                        ' Two arguments reach StringDoesNotExist: the stored Prop1 value and the
                        ' row's condition text as stored.
                        For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                            ' Val1 and IgnoreCase play no part. A definition is shown when
                            ' StringDoesNotExist returns True for its stored Prop1 value and the
                            ' row's "Cont1" text.
                            If StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) Then VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                        Next

                        ' Under this flag the raw "Cont1" text is passed once per virtual entry as
                        ' well.
                        If IncludeVirtual Then
                            ' Visits every virtual occurrence. Each must carry the Prop1 name in
                            ' its inner dictionary.
                            For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                ' A True result adds just this virtual occurrence, not others
                                ' sharing its definition.
                                If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) Then oOccsColl.Add(oOccVirtProp.Key)
                            Next
                        End If

                End Select

            Else

                ' Cont2 is read as stored. Its spaces are removed only inside the combined key
                ' below. The DoesNotExist tests later pass the raw dictCreate("Cont2"), spaces
                ' included.
                Dim Cont2 As String = dictCreate("Cont2")
                ' The two condition names are joined and stripped of spaces to form a single key.
                ' For example, Cont1 "Begins With" and Cont2 "Does Not Exist" give
                ' "BeginsWithDoesNotExist". Seven condition names give 49 keys under each joiner.
                ' Any other combination matches no Case and the row adds nothing.
                Dim Cont1_2 As String = Replace((Cont1 & Cont2), " ", "")
                ' The labels are "and" in lower case and "Or" capitalised, compared under the
                ' module's Option Compare setting. Under the default binary comparison, "And" or
                ' "or" match neither label and the row adds nothing.
                Select Case dictCreate("AndOr")
                    ' In every And case the second property is looked up only when the first test
                    ' passes, because AndAlso short-circuits. A missing Prop2 name therefore
                    ' throws only for entries that already satisfied the first condition. Entries
                    ' that fail the first test never touch Prop2 or Val2.
                    Case "and" 'And
                        ' Only the joined text is tested, so the split between the two condition
                        ' texts is not checked. For example, Cont1 "Does Not" with Cont2 "Contain
                        ' Equals" also yields "DoesNotContainEquals" and runs that case.
                        Select Case Cont1_2

                            ' Reached when both conditions are "Equals". Each definition needs
                            ' Prop1 in its dictionary. Prop2 and Val2 are read only for
                            ' definitions whose Prop1 already equals Val1.
                            Case "EqualsEquals"
                                ' Both tests pass IgnoreCase. With StringEquals True for Prop1 and
                                ' False for Prop2, the definition is skipped. Only True for both
                                ' sends its occurrences to VisColl.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Val1 and Val2 are read from the row dictionary on every
                                    ' evaluation, not once per row, so each tested entry repeats
                                    ' those lookups.
                                    If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next

                                ' The same pair of tests is applied to each virtual occurrence's
                                ' own dictionary, and a match adds only that occurrence.
                                If IncludeVirtual Then
                                    ' A virtual occurrence needs Prop1 in its own dictionary, and
                                    ' also Prop2 when its first test passes.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Two virtual occurrences of the same definition can
                                        ' differ here, since each is tested on its own values.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" and "Contains" give this key. Prop2 must be in a
                            ' definition's dictionary only when its Prop1 value has passed
                            ' StringEquals.
                            Case "EqualsContains"
                                ' Each definition in DictDefProps is visited once for this row.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The trailing "= True" binds to the StringContains call
                                    ' before AndAlso is applied, so the result equals that of the
                                    ' plain call.
                                    If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries get the same pair of tests, with the match added
                                ' directly.
                                If IncludeVirtual Then
                                    ' Enumerates the virtual dictionary in full. No entry is
                                    ' skipped before testing.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Here "= True" again applies only to StringContains and
                                        ' leaves the outcome unchanged.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" with "Begins With" or "BeginsWith" gives this key.
                            Case "EqualsBeginsWith"
                                ' Every definition is tested, but only those passing the first
                                ' test reach the second.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: with three definitions where StringEquals passes
                                    ' only for the second, StringBeginsWith runs once, on that
                                    ' definition's Prop2 value.
                                    If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Only reached when IncludeVirtual is True, so Val2 is never read
                                ' for virtual entries otherwise.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence supplies its own Prop1 and Prop2
                                    ' values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Both tests must return True for the virtual occurrence
                                        ' to be added.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" with "Ends With" or "EndsWith" gives this key.
                            Case "EqualsEndsWith"
                                ' Walks DictDefProps. Its inner dictionaries must hold Prop1 for
                                ' every entry.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' No "= True" appears here, and the result is the same as in
                                    ' the neighbouring cases that carry it.
                                    If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass follows the definition pass, so definition
                                ' matches are already in oOccsColl when it starts.
                                If IncludeVirtual Then
                                    ' Each virtual entry is visited once per row.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringEndsWith runs only for virtual entries whose Prop1
                                        ' equals Val1.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" with "Does Not Contain" or "DoesNotContain" gives
                            ' this key.
                            Case "EqualsDoesNotContain"
                                ' Definitions are tested in the dictionary's enumeration order,
                                ' and their matches are handed to VisColl in that order.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The whole AndAlso expression is parenthesised and compared
                                    ' with True. The outcome matches the unparenthesised form used
                                    ' in the virtual loop below.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair of tests against each virtual
                                ' occurrence's own values.
                                If IncludeVirtual Then
                                    ' A virtual entry failing StringEquals never has its Prop2
                                    ' looked up.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when StringEquals is True and
                                        ' StringDoesNotContain is True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' With Exists as the second condition, only Prop2's stored value is
                            ' checked. "Val2" is never read, so the row may omit it.
                            Case "EqualsExists"
                                ' Each definition must hold Prop1. Prop2 is looked up only for
                                ' definitions whose Prop1 passes StringEquals.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: a definition with StringEquals True and
                                    ' StringExists False is skipped. With both True, its
                                    ' occurrences go to VisColl. StringExists receives only the
                                    ' Prop2 value.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Val2 is not read in the virtual pass either, so a row with
                                ' "EqualsExists" may lack it entirely.
                                If IncludeVirtual Then
                                    ' Visits each virtual entry, testing Prop1 against Val1 first.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringExists sees only Prop2's stored value for this
                                        ' virtual occurrence.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' With DoesNotExist as the second condition, StringDoesNotExist gets
                            ' the raw "Cont2" text with its spaces, and "Val2" is not read.
                            Case "EqualsDoesNotExist"
                                ' Reads Prop1, Val1 and Prop2, plus the raw "Cont2" text. "Val2"
                                ' is never read here.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only after StringEquals has passed,
                                    ' and receives Prop2's value and the raw "Cont2" text.
                                    If StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' With the flag set, the same pair of tests runs per virtual
                                ' occurrence.
                                If IncludeVirtual Then
                                    ' Each virtual entry needs Prop1, and Prop2 once its first
                                    ' test passes.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' A virtual occurrence is added only when both tests
                                        ' return True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "Contains" come from Cont1 "Contains". Every case in
                            ' this group reads Val1 and passes IgnoreCase to the first test.
                            Case "ContainsEquals"
                                ' Cont1 "Contains" and Cont2 "Equals" give this key. Both value
                                ' keys are read for entries that pass the first test.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The parenthesised And is compared with True. The result
                                    ' equals that of the plain form below.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual matching repeats the two tests on each virtual
                                ' occurrence's own dictionary.
                                If IncludeVirtual Then
                                    ' Iterates the whole virtual dictionary for this row.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringEquals on Prop2 runs only when StringContains on
                                        ' Prop1 has returned True.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "Contains", possibly on two different properties
                            ' named by Prop1 and Prop2.
                            Case "ContainsContains"
                                ' Each definition's dictionary must hold Prop1. Prop2 is needed
                                ' only for those passing the first test.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: Prop1 passing StringContains but Prop2 failing it
                                    ' skips the definition. Both passing sends all its referencing
                                    ' occurrences to VisColl.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped unless IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is tested on its own stored values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The same two StringContains calls decide, with
                                        ' IgnoreCase passed to both.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" with "Begins With" or "BeginsWith" gives this key.
                            Case "ContainsBeginsWith"
                                ' Iterates every definition, whatever its occurrence count.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The "= True" applies only to StringBeginsWith and leaves the
                                    ' combined result unchanged.
                                    If StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences follow, each tested on its own values.
                                If IncludeVirtual Then
                                    ' The virtual dictionary is enumerated in full, once for this
                                    ' row.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly to oOccsColl when both tests pass.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" with "Ends With" or "EndsWith" gives this key.
                            Case "ContainsEndsWith"
                                ' A definition lacking Prop1 in its dictionary throws here and
                                ' ends the method.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: three definitions passing StringContains lead to
                                    ' three StringEndsWith calls. Only those also passing reach
                                    ' AllReferencedOccurrences.
                                    If StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block runs only when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Every virtual entry gets the Contains test first.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringEndsWith is reached only for virtual entries
                                        ' passing StringContains.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Does Not Contain" give this key. The two
                            ' tests may name different properties and different values.
                            Case "ContainsDoesNotContain"
                                ' Visits each definition once for this row.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Parenthesised without "= True". The And result goes straight
                                    ' to If.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Repeats the pair of tests for virtual occurrences.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence's property dictionary.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when StringContains and StringDoesNotContain
                                        ' both return True.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1, Val1 and Prop2. "Val2" is not needed for this key.
                            Case "ContainsExists"
                                ' Each definition is tested once against Prop1 and Val1.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists receives only Prop2's stored value, and only
                                    ' for definitions already passing StringContains.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass uses the same pair of tests.
                                If IncludeVirtual Then
                                    ' Every virtual entry is tested independently of its
                                    ' definition.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The "= True" here binds to StringExists alone and does
                                        ' not change the result.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) = True Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text reaches the second test.
                            Case "ContainsDoesNotExist"
                                ' Iterates all definitions, each needing Prop1.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only after StringContains returns
                                    ' True, and never reads Val2.
                                    If StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair, with "Cont2" passed as
                                ' stored.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The "= True" applies to StringDoesNotExist only. The
                                        ' outcome is unchanged.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) = True Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "BeginsWith" come from a Cont1 of "Begins With" or
                            ' "BeginsWith", which become the same text once spaces are removed.
                            Case "BeginsWithEquals"
                                ' Each definition needs Prop1. Prop2 and Val2 matter only for
                                ' those passing StringBeginsWith.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringBeginsWith True with StringEquals False skips
                                    ' the definition. Both True send its occurrences to VisColl.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow the same rule when IncludeVirtual is
                                ' True.
                                If IncludeVirtual Then
                                    ' Enumerates all virtual occurrences for this row.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' A passing virtual occurrence is added directly, not
                                        ' through VisColl.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Contains" give this key.
                            Case "BeginsWithContains"
                                ' Every definition in DictDefProps is tested.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The "= True" attaches to StringContains before AndAlso,
                                    ' leaving the result the same.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same two tests to each virtual
                                ' entry.
                                If IncludeVirtual Then
                                    ' Each virtual dictionary must carry Prop1.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringContains runs only for virtual entries passing
                                        ' StringBeginsWith.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "BeginsWith", possibly on two different
                            ' properties with two different prefixes.
                            Case "BeginsWithBeginsWith"
                                ' Iterates every definition once.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: Prop1 passing and Prop2 failing StringBeginsWith
                                    ' skips the definition. Both passing send its occurrences to
                                    ' VisColl.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Every virtual entry is visited.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both StringBeginsWith calls return True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Ends With" give this key.
                            Case "BeginsWithEndsWith"
                                ' Each definition's inner dictionary must hold Prop1.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions whose Prop1 passed
                                    ' StringBeginsWith.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block mirrors the definition loop.
                                If IncludeVirtual Then
                                    ' Walks the whole virtual dictionary.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when both tests
                                        ' pass.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Does Not Contain" give this key.
                            Case "BeginsWithDoesNotContain"
                                ' Every definition is visited for this row.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The "= True" binds to StringDoesNotContain and leaves the
                                    ' combined result unchanged.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries are tested the same way.
                                If IncludeVirtual Then
                                    ' Iterates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1, Val1 and Prop2. "Val2" is not read for this key.
                            Case "BeginsWithExists"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's stored value only for definitions
                                    ' that passed StringBeginsWith.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same pair of tests.
                                If IncludeVirtual Then
                                    ' Each virtual entry supplies its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The "= True" belongs to StringExists alone.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) = True Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text is passed on.
                            Case "BeginsWithDoesNotExist"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only after StringBeginsWith passes,
                                    ' and Val2 is never read.
                                    If StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries get the same two tests.
                                If IncludeVirtual Then
                                    ' Walks every virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The "= True" applies to StringDoesNotExist only and
                                        ' changes nothing.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) = True Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "EndsWith" likewise accept "Ends With" in the row,
                            ' since spaces are removed before the key is built.
                            Case "EndsWithEquals"
                                ' Each definition needs Prop1. Prop2 and Val2 are reached only
                                ' when StringEndsWith passes.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEndsWith True and StringEquals True send the
                                    ' definition's occurrences to VisColl. Either False skips
                                    ' them.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block runs the same pair when IncludeVirtual is
                                ' True.
                                If IncludeVirtual Then
                                    ' Visits each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Contains" give this key.
                            Case "EndsWithContains"
                                ' Iterates every definition in DictDefProps.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The "= True" binds to StringContains before AndAlso and does
                                    ' not alter the result.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences follow.
                                If IncludeVirtual Then
                                    ' Each virtual dictionary must carry Prop1.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' StringContains runs only for virtual entries passing
                                        ' StringEndsWith.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Begins With" give this key.
                            Case "EndsWithBeginsWith"
                                ' Each definition is tested once.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith on Prop2 runs only after StringEndsWith on
                                    ' Prop1 returns True.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Enumerates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Both tests must return True for the virtual occurrence
                                        ' to be added.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "EndsWith", possibly on different properties
                            ' with different suffixes.
                            Case "EndsWithEndsWith"
                                ' Visits every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: Prop1 passing and Prop2 failing StringEndsWith
                                    ' skips the definition. Both passing send its occurrences to
                                    ' VisColl.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass repeats both tests.
                                If IncludeVirtual Then
                                    ' Every virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both StringEndsWith calls pass.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Does Not Contain" give this key.
                            Case "EndsWithDoesNotContain"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The "= True" attaches to StringDoesNotContain and does not
                                    ' change the result.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries are tested the same way.
                                If IncludeVirtual Then
                                    ' Walks the virtual dictionary in full.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1, Val1 and Prop2. "Val2" is not read for this key.
                            Case "EndsWithExists"
                                ' Each definition is visited once.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists receives Prop2's stored value only for
                                    ' definitions passing StringEndsWith.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block mirrors the definition loop.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when both tests
                                        ' pass.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text is passed on.
                            Case "EndsWithDoesNotExist"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only after StringEndsWith passes,
                                    ' and Val2 is never read.
                                    If StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Every virtual occurrence is visited.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                         oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "DoesNotContain" still read Val1 and pass IgnoreCase
                            ' in the first test, unlike the Exists and DoesNotExist groups.
                            Case "DoesNotContainEquals"
                                ' Each definition needs Prop1. Prop2 and Val2 are reached only
                                ' when StringDoesNotContain passes.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringDoesNotContain True and StringEquals True
                                    ' send the definition's occurrences to VisColl. Either False
                                    ' skips them.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way when IncludeVirtual
                                ' is True.
                                If IncludeVirtual Then
                                    ' Each virtual entry is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Contains" give this key. The two
                            ' tests may use different properties and values.
                            Case "DoesNotContainContains"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains on Prop2 runs only after StringDoesNotContain
                                    ' on Prop1 returns True.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats both tests.
                                If IncludeVirtual Then
                                    ' Every virtual occurrence is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Begins With" give this key.
                            Case "DoesNotContainBeginsWith"
                                ' Each definition is tested once.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only for definitions passing
                                    ' StringDoesNotContain.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when both tests
                                        ' pass.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                         Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Ends With" give this key.
                            Case "DoesNotContainEndsWith"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only after StringDoesNotContain returns
                                    ' True.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same pair.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                          Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "DoesNotContain", possibly on different
                            ' properties with different values.
                            Case "DoesNotContainDoesNotContain"
                                ' Visits every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: Prop1 passing and Prop2 failing
                                    ' StringDoesNotContain skips the definition. Both passing send
                                    ' its occurrences to VisColl.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates the full virtual dictionary.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1, Val1 and Prop2. "Val2" is not read for this key.
                            Case "DoesNotContainExists"
                                ' Each definition is visited once.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists receives Prop2's stored value only for
                                    ' definitions passing StringDoesNotContain.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block mirrors the definition loop.
                                If IncludeVirtual Then
                                    ' Iterates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Does Not Exist" give this key. The
                            ' raw "Cont2" text is passed on.
                            Case "DoesNotContainDoesNotExist"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only after StringDoesNotContain
                                    ' passes, and Val2 is never read.
                                    If StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests return True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "Exists" read only Prop1's value in the first test,
                            ' so "Val1" is not needed anywhere in this group.
                            Case "ExistsEquals"
                                ' Each definition needs Prop1. Prop2 and Val2 are reached only
                                ' when StringExists passes.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringExists True and StringEquals True send the
                                    ' definition's occurrences to VisColl. Either False skips
                                    ' them.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Contains" give this key. Only Val2 of the two
                            ' value keys is read.
                            Case "ExistsContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains on Prop2 runs only for definitions whose
                                    ' Prop1 value passes StringExists.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats both tests.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Begins With" give this key.
                            Case "ExistsBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only after StringExists returns True
                                    ' for Prop1's value.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when both tests
                                        ' pass.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Ends With" give this key.
                            Case "ExistsEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions passing
                                    ' StringExists.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same pair.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Does Not Contain" give this key.
                            Case "ExistsDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only after StringExists returns
                                    ' True.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Neither "Val1" nor "Val2" is read; only the two stored property
                            ' values decide.
                            Case "ExistsExists"
                                ' Each definition needs Prop1. Prop2 is looked up only when
                                ' Prop1's value passes StringExists.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringExists True for Prop1 and False for Prop2
                                    ' skips the definition. True for both sends its occurrences to
                                    ' VisColl.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats both single-argument tests.
                                If IncludeVirtual Then
                                    ' Every virtual occurrence is visited.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both StringExists calls return True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Uses the raw "Cont2" text for the second test and reads no value key
                            ' at all.
                            Case "ExistsDoesNotExist"
                                ' Each definition needs Prop1. Prop2 is needed only for those
                                ' passing StringExists.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist receives Prop2's value and the raw
                                    ' "Cont2" text, and only after StringExists has passed.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Iterates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests return True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "DoesNotExist" pass the raw "Cont1" text to the first
                            ' test, not the stripped Cont1, and read no "Val1".
                            Case "DoesNotExistEquals"
                                ' Each definition needs Prop1. Prop2 and Val2 are reached only
                                ' when StringDoesNotExist passes.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringDoesNotExist True and StringEquals True send
                                    ' the definition's occurrences to VisColl. Either False skips
                                    ' them.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Each virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Contains" give this key. Only Val2 of
                            ' the two value keys is read.
                            Case "DoesNotExistContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions passing
                                    ' StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block mirrors the definition loop.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Begins With" give this key.
                            Case "DoesNotExistBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only after StringDoesNotExist returns
                                    ' True.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when both tests
                                        ' pass.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Ends With" give this key.
                            Case "DoesNotExistEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions passing
                                    ' StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same pair.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Does Not Contain" give this key.
                            Case "DoesNotExistDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only after StringDoesNotExist
                                    ' returns True.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both tests pass.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Exists" give this key. No value key is
                            ' read.
                            Case "DoesNotExistExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists receives Prop2's value only for definitions
                                    ' passing StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats both tests.
                                If IncludeVirtual Then
                                    ' Every virtual occurrence is visited.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added only when both tests return True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Neither value key is read, and both tests receive their row's raw
                            ' condition text, spaces included.
                            Case "DoesNotExistDoesNotExist"
                                ' Each definition needs Prop1. Prop2 is needed only when the first
                                ' StringDoesNotExist passes.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: True from the first call and False from the second
                                    ' skips the definition. True from both sends its occurrences
                                    ' to VisColl.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Iterates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added directly when both StringDoesNotExist calls return
                                        ' True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) AndAlso StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If

                        End Select

                    ' In every Or case the second property is looked up only when the first test
                    ' fails, because OrElse short-circuits. An entry that satisfies the first
                    ' condition is shown without Prop2 or Val2 being read. A missing Prop2 name
                    ' throws only for entries that failed the first test.
                    Case "Or"

                        ' The same joined key as in the And branch. Only the combining rule
                        ' changes, so a row switched from "and" to "Or" picks the Case with the
                        ' same name here.
                        Select Case Cont1_2

                            ' The Or cases cover the same 49 keys as the And cases. An entry is
                            ' shown when either test passes.
                            Case "EqualsEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 are reached only
                                ' for definitions whose Prop1 fails StringEquals.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEquals True for Prop1 shows the definition
                                    ' without testing Prop2. False then True shows it too. Only
                                    ' False for both skips it.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested with the same Or rule.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringEquals call returns True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" and "Contains" give this key.
                            Case "EqualsContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions whose Prop1 fails
                                    ' StringEquals.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block mirrors the definition loop.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" and "Begins With" give this key.
                            Case "EqualsBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEquals False and StringBeginsWith True send
                                    ' the definition's occurrences to VisColl.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' The virtual occurrence is added directly when either
                                        ' test passes.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" and "Ends With" give this key.
                            Case "EqualsEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringEquals.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Equals" and "Does Not Contain" give this key.
                            Case "EqualsDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only after StringEquals returns
                                    ' False.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' With Or and Exists second, an entry whose Prop1 equals Val1 is shown
                            ' without Prop2 being looked up. Otherwise only Prop2's stored value
                            ' is checked, and "Val2" is never read.
                            Case "EqualsExists"
                                ' Every definition needs Prop1. Prop2 is needed only where
                                ' StringEquals fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEquals False and StringExists True on Prop2's
                                    ' value send the definition's occurrences to VisColl.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same Or pair.
                                If IncludeVirtual Then
                                    ' Iterates all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' With Or, the raw "Cont2" text reaches StringDoesNotExist only for
                            ' entries whose Prop1 did not equal Val1.
                            Case "EqualsDoesNotExist"
                                ' Every definition needs Prop1. Prop2 is needed only where
                                ' StringEquals fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEquals False and StringDoesNotExist True show
                                    ' the definition. StringEquals True shows it without any Prop2
                                    ' lookup.
                                    If (StringEquals(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEquals(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "Contains" under Or read Val1 for every entry. Prop2
                            ' and Val2 are read only where the Contains test fails.
                            Case "ContainsEquals"
                                ' Every definition needs Prop1. Prop2 is needed only where
                                ' StringContains fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringContains True shows the definition at once.
                                    ' False followed by StringEquals True also shows it.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested with the same rule.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "Contains". With Or, a match on either property
                            ' is enough.
                            Case "ContainsContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The second StringContains runs only for definitions failing
                                    ' the first.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringContains call returns True.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Begins With" give this key.
                            Case "ContainsBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only where StringContains returns
                                    ' False.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Ends With" give this key.
                            Case "ContainsEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringContains.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Does Not Contain" give this key. The two
                            ' tests may use different properties and values.
                            Case "ContainsDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only where StringContains returns
                                    ' False.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1 and Val1 for every entry. Prop2 only where the first
                            ' test fails. Never "Val2".
                            Case "ContainsExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's value only for definitions failing
                                    ' StringContains.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Contains" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text is passed on.
                            Case "ContainsDoesNotExist"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only where StringContains returns
                                    ' False.
                                    If (StringContains(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringContains(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "BeginsWith" under Or accept "Begins With" in the
                            ' row, as in the And group.
                            Case "BeginsWithEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 matter only where
                                ' StringBeginsWith fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringBeginsWith False and StringEquals True send
                                    ' the definition's occurrences to VisColl.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Contains" give this key.
                            Case "BeginsWithContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions failing
                                    ' StringBeginsWith.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "BeginsWith". With Or, either prefix test is
                            ' enough.
                            Case "BeginsWithBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The second StringBeginsWith runs only where the first
                                    ' returns False.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringBeginsWith call returns True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Ends With" give this key.
                            Case "BeginsWithEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringBeginsWith.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Does Not Contain" give this key.
                            Case "BeginsWithDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only where StringBeginsWith
                                    ' returns False.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1 and Val1 for every entry, and Prop2 only where the first
                            ' test fails. Never "Val2".
                            Case "BeginsWithExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's value only for definitions failing
                                    ' StringBeginsWith.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) _
                                       Then oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Begins With" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text is passed on.
                            Case "BeginsWithDoesNotExist"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only where StringBeginsWith returns
                                    ' False.
                                    If (StringBeginsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "EndsWith" under Or accept "Ends With" in the row,
                            ' since spaces are stripped before the key is built.
                            Case "EndsWithEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 matter only where
                                ' StringEndsWith fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringEndsWith True shows the definition with no
                                    ' Prop2 lookup. False then StringEquals True also shows it.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Contains" give this key.
                            Case "EndsWithContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions failing
                                    ' StringEndsWith.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Begins With" give this key.
                            Case "EndsWithBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only where StringEndsWith returns
                                    ' False.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "EndsWith". With Or, either suffix test is
                            ' enough.
                            Case "EndsWithEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The second StringEndsWith runs only where the first returns
                                    ' False.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringEndsWith call returns True.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Does Not Contain" give this key.
                            Case "EndsWithDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only for definitions failing
                                    ' StringEndsWith.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1 and Val1 for every entry, and Prop2 only where the first
                            ' test fails. Never "Val2".
                            Case "EndsWithExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's value only for definitions failing
                                    ' StringEndsWith.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Ends With" and "Does Not Exist" give this key. The raw
                            ' "Cont2" text is passed on.
                            Case "EndsWithDoesNotExist"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist runs only where StringEndsWith returns
                                    ' False.
                                    If (StringEndsWith(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringEndsWith(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "DoesNotContain" under Or read Val1 and pass
                            ' IgnoreCase. Prop2 is reached only where that first test fails.
                            Case "DoesNotContainEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 matter only where
                                ' StringDoesNotContain fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringDoesNotContain False and StringEquals True
                                    ' send the definition's occurrences to VisColl.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Contains" give this key. The two
                            ' tests may use different properties and values.
                            Case "DoesNotContainContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions failing
                                    ' StringDoesNotContain.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                      Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Begins With" give this key.
                            Case "DoesNotContainBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only where StringDoesNotContain
                                    ' returns False.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Ends With" give this key.
                            Case "DoesNotContainEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringDoesNotContain.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both conditions are "DoesNotContain". With Or, either test passing
                            ' is enough.
                            Case "DoesNotContainDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The second StringDoesNotContain runs only where the first
                                    ' returns False.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringDoesNotContain call returns
                                        ' True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                    Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Reads Prop1 and Val1 for every entry, and Prop2 only where the first
                            ' test fails. Never "Val2".
                            Case "DoesNotContainExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's value only for definitions failing
                                    ' StringDoesNotContain.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) _
                                       Then oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Contain" and "Does Not Exist" give this key. The
                            ' raw "Cont2" text is passed on.
                            Case "DoesNotContainDoesNotExist"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' The extra parentheses around StringDoesNotExist change
                                    ' nothing. It still runs only where StringDoesNotContain
                                    ' returns False.
                                    If (StringDoesNotContain(oDefProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse (StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2")))) = True Then _
                                    VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Val1"), IgnoreCase) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                       Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' With Exists first under Or, an entry whose Prop1 value passes
                            ' StringExists is shown without Prop2 or "Val2" being read.
                            Case "ExistsEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 matter only where
                                ' StringExists fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringExists False for Prop1 and StringEquals True
                                    ' for Prop2 send the definition's occurrences to VisColl.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                       Then oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Contains" give this key. Only Val2 of the two
                            ' value keys is ever read.
                            Case "ExistsContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions whose Prop1 value
                                    ' fails StringExists.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                      Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Begins With" give this key.
                            Case "ExistsBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only where StringExists returns False.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                      Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Ends With" give this key.
                            Case "ExistsEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringExists.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                      Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Does Not Contain" give this key.
                            Case "ExistsDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only where StringExists returns
                                    ' False.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                      Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Neither value key is read, and Prop2 is looked up only where Prop1's
                            ' value fails StringExists.
                            Case "ExistsExists"
                                ' Every definition needs Prop1. Prop2 is needed only where the
                                ' first StringExists fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringExists False for Prop1 and True for Prop2
                                    ' shows the definition. False for both skips it.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringExists call returns True.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) _
                                     Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Exists" and "Does Not Exist" give this key. No value key is
                            ' read.
                            Case "ExistsDoesNotExist"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotExist receives Prop2's value and the raw
                                    ' "Cont2" text only where StringExists returns False.
                                    If (StringExists(oDefProp.Value(dictCreate("Prop1"))) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringExists(oOccVirtProp.Value(dictCreate("Prop1"))) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Keys beginning "DoesNotExist" under Or pass the raw "Cont1" text,
                            ' and "Val1" is not read by any case in this group.
                            Case "DoesNotExistEquals"
                                ' Every definition needs Prop1. Prop2 and Val2 matter only where
                                ' StringDoesNotExist fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: StringDoesNotExist True shows the definition with
                                    ' no Prop2 lookup. False then StringEquals True also shows it.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringEquals(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual occurrences are tested the same way.
                                If IncludeVirtual Then
                                    ' Every virtual entry is enumerated.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringEquals(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Contains" give this key. Only Val2 of
                            ' the two value keys is read.
                            Case "DoesNotExistContains"
                                ' Iterates all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringContains runs only for definitions failing
                                    ' StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringContains(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringContains(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Begins With" give this key.
                            Case "DoesNotExistBeginsWith"
                                ' Each definition is tested in turn.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringBeginsWith runs only where StringDoesNotExist returns
                                    ' False.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringBeginsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual block repeats the pair.
                                If IncludeVirtual Then
                                    ' Each virtual occurrence is visited once.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringBeginsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Ends With" give this key.
                            Case "DoesNotExistEndsWith"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringEndsWith runs only for definitions failing
                                    ' StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringEndsWith(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries follow when IncludeVirtual is True.
                                If IncludeVirtual Then
                                    ' Enumerates each virtual occurrence.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringEndsWith(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Does Not Contain" give this key.
                            Case "DoesNotExistDoesNotContain"
                                ' Visits all definitions.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringDoesNotContain runs only where StringDoesNotExist
                                    ' returns False.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringDoesNotContain(oDefProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase)) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' The virtual pass applies the same Or rule.
                                If IncludeVirtual Then
                                    ' Each virtual entry is tested on its own values.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test returns True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringDoesNotContain(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Val2"), IgnoreCase) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Stored "Does Not Exist" and "Exists" give this key. No value key is
                            ' read.
                            Case "DoesNotExistExists"
                                ' Iterates every definition.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' StringExists sees Prop2's value only for definitions failing
                                    ' StringDoesNotExist.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringExists(oDefProp.Value(dictCreate("Prop2")))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Virtual entries go through the same pair.
                                If IncludeVirtual Then
                                    ' Walks all virtual occurrences.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either test passes.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringExists(oOccVirtProp.Value(dictCreate("Prop2"))) _
                                        Then _
                                       oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If


                            ' Both tests take raw condition text and no value keys; Prop2 is read
                            ' only where the first test fails.
                            Case "DoesNotExistDoesNotExist"
                                ' Every definition needs Prop1. Prop2 is needed only where the
                                ' first StringDoesNotExist fails.
                                For Each oDefProp As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String)) In DictDefProps
                                    ' Example: the first call False and the second True shows the
                                    ' definition. The first True shows it with no Prop2 lookup.
                                    If (StringDoesNotExist(oDefProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringDoesNotExist(oDefProp.Value(dictCreate("Prop2")), dictCreate("Cont2"))) = True Then _
                                        VisColl(oOccs.AllReferencedOccurrences(oDefProp.Key), oOccsColl, oParentOcc)
                                Next


                                ' Compares IncludeVirtual with True explicitly, which selects the
                                ' same entries as the bare flag used by the other cases.
                                If IncludeVirtual = True Then
                                    ' The last virtual loop of the method. After it, control falls
                                    ' through every End Select to the shared visibility step.
                                    For Each oOccVirtProp As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String)) In oDictVirtOccProps
                                        ' Added when either StringDoesNotExist call returns True.
                                        If StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop1")), dictCreate("Cont1")) OrElse StringDoesNotExist(oOccVirtProp.Value(dictCreate("Prop2")), dictCreate("Cont2")) _
                                        Then _
                                        oOccsColl.Add(oOccVirtProp.Key)
                                    Next
                                End If

                        End Select

                End Select

            End If
            ' Only matched occurrences are passed, and only to be made visible. Occurrences not in
            ' the collection keep whatever visibility the representation had when it was added.
            ' When nothing matched, the call is skipped and the representation is left exactly as
            ' created.
            If oOccsColl.Count > 0 Then oViewRep.SetVisibilityOfOccurrences(oOccsColl, True)
            ' Runs once per row, after this row's visibility has been set and while this row's
            ' representation is the active one.
            If FitToScreenOnCreate = True Then ApplyFitToScreen(InvApp)
            ' Locking is the last change made to the representation, after its attribute and its
            ' visibility. Nothing later in the pass alters it.
            If LockAfter = True Then oViewRep.Locked = True
            ' The grid marks are cleared only when the whole row has completed. If anything above
            ' throws, this row stays bold, ticked and selected, and no later row in the list is
            ' processed. Rows before it have already been cleared.
            MultipleViewRepCreation.MakeGVRowNotBold(RowIndex, DataGridView1)
            ' Clears the tick on the same RowIndex right after the bold is removed. Both helpers
            ' receive the grid passed into this method.
            MultipleViewRepCreation.MakeGVRowUnTicked(RowIndex, DataGridView1)
            ' Deselected so that, across the loop, only the row currently being processed appears
            ' selected.
            DataGridView1.Rows(RowIndex).Selected = False
        Next
    End Sub


End Module
