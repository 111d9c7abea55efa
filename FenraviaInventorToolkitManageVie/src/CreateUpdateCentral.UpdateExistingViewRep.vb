Option Explicit On

Imports Inventor
Imports System.Reflection

Partial Module CreateUpdateCentral

    ''' <summary>
    ''' Updates each display state listed in ListofQueryDictUpdate by testing its rule against every
    ''' component definition and, when IncludeVirtual is set, every virtual occurrence, then showing
    ''' the matches and hiding the rest. Each rule dictionary must carry Index (only when a grid is
    ''' given), VRName, AttrFinal, Cont1 and Prop1, and Val1 for the conditions that compare a
    ''' value. A missing key raises KeyNotFoundException. Nothing here catches errors, so a failure
    ''' stops the whole run. Reps already done keep their changes. The current rep may be left
    ''' active and unlocked. Its grid row stays selected and ticked.
    ''' </summary>
    Public Sub UpdateExistingViewRep(ByVal InvApp As Inventor.Application, _
                               ByVal ListofQueryDictUpdate As List(Of Dictionary(Of String, String)), _
                               ByRef oViewReps As DesignViewRepresentations, ByVal oDef As AssemblyComponentDefinition, _
                               ByVal DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), _
                               ByVal WIPViewRepName As String, _
                               ByVal AttributeSetName As String, _
                               ByVal DataGridView1 As System.Windows.Forms.DataGridView, _
                               ByVal LockAfter As Boolean, _
                               ByVal IgnoreCase As Boolean, _
                               ByVal oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)), _
                               ByVal IncludeVirtual As Boolean, _
                               ByVal FitToScreenOnCreate As Boolean)


        '####################################################################################################################
        ' Create collections to hold the component occurrences found in the rules
        Dim oOccToVis As ObjectCollection = InvApp.TransientObjects.CreateObjectCollection(Missing.Value)
        ' Missing.Value fills the optional argument, so both collections start empty. They are
        ' made once and reused for every rep.
        Dim oOccToInvis As ObjectCollection = InvApp.TransientObjects.CreateObjectCollection(Missing.Value)
        '####################################################################################################################


        '####################################################################################################################
        ' Create a component occurrences collection from the component definitions collection
        Dim oCompOccs As ComponentOccurrences = oDef.Occurrences

        ' Declare required variables and objects
        Dim i As Integer
        ' The loop variables below are declared once and reused across every rep and every case.
        ' Each case sets bPassesRule on every path before reading it.
        Dim oDefPropKVP As KeyValuePair(Of ComponentDefinition, Dictionary(Of String, String))
        ' Holds one entry of oDictVirtOccProps per pass: the key is the virtual occurrence itself
        ' and the value is its property dictionary, which is indexed by the property names stored
        ' under Prop1 and Prop2.
        Dim oVirtOccPropsKVP As KeyValuePair(Of ComponentOccurrence, Dictionary(Of String, String))
        ' Starts as Nothing and is replaced by every AllReferencedOccurrences call. Each case
        ' assigns it again before reading Count, so a group left from the previous definition or
        ' rep is never tested.
        Dim oDefCompOccs As ComponentOccurrencesEnumerator = Nothing
        ' oFirstCompOcc is shared by both kinds of loop. The virtual loops overwrite it with each
        ' key, and the definition loops pass it into VisColl and SetOccVis.
        Dim oFirstCompOcc As ComponentOccurrence = Nothing
        ' Set and read only inside the virtual loops. Each pass reads Visible before using it, so
        ' a value left from an earlier occurrence or rep never decides anything.
        Dim VVisible As Boolean
        ' True steers an item toward showing and False toward hiding. Each test assigns it before
        ' any use, so no earlier item's result can carry over into the next call.
        Dim bPassesRule As Boolean
        ' bNoGrid is True only when no grid was passed. Every grid step runs only while it is False,
        ' so a call without a grid never touches rows.
        Dim bNoGrid As Boolean = IsNothing(DataGridView1)


        '####################################################################################################################
        ' Step through the collection of views representations that are to be updated
        For Each oDict In ListofQueryDictUpdate


            '####################################################################################################################
            ' Only work with the grid when one has been supplied
            If bNoGrid = False Then

                ' Get the grid row index for the current view rep
                i = oDict.Item("Index")

                ' Select the data grid row so that it can be highlighted when it is being worked on
                DataGridView1.Rows(i).Selected = True

            End If
            '####################################################################################################################


            ' Clear any component occurrences from the collections ready to accept another set
            oOccToVis.Clear()
            ' Clearing both collections for every rep stops occurrences picked for the previous
            ' rep from being applied to this one.
            oOccToInvis.Clear()


            '####################################################################################################################
            ' Store the name of the current view rep and then get a handle on the current view rep
            Dim VRName As String = oDict.Item("VRName")
            ' The name is used exactly as stored in the rule; it must match an existing rep in
            ' oViewReps.
            Dim oExistingViewRep As DesignViewRepresentation = oViewReps.Item(VRName)
            ' The rep is made active before any occurrence's Visible is read or changed below, so
            ' those reads and changes concern this rep.
            oExistingViewRep.Activate()
            ' A locked rep does not accept visibility changes, so it is unlocked first. It is
            ' locked again only when LockAfter is set; otherwise a rep that was locked stays
            ' unlocked after this run.
            If oExistingViewRep.Locked = True Then oExistingViewRep.Locked = False

            ' This runs after the unlock, so the attribute is written while the rep can still be
            ' changed.
            CreateAttributeOnRep(oDict.Item("AttrFinal"), oExistingViewRep, AttributeSetName)
            '####################################################################################################################


            '####################################################################################################################
            ' Start processing rule set

            Dim s As String = Replace(oDict.Item("Cont1"), " ", "")

            ' A rule without an AndOr key has a single condition. With the key present, Cont2 and
            ' Prop2 must also be present. Val2 must be present too whenever the second condition
            ' compares a value.
            If (Not oDict.ContainsKey("AndOr")) Then   ' First orphan rule so no AndOr

                ' s is Cont1 with every space removed, so a label typed with spaces still matches
                ' a case, for example Begins With becomes BeginsWith. A value matching no case
                ' runs no test. Both collections then stay empty, and the rep only goes through
                ' the unlock, fit and lock steps.
                Select Case s

                    ' Cont1 reduces to Equals. Each definition's whole group of occurrences goes
                    ' to the show collection when its Prop1 value passes StringEquals against
                    ' Val1, and to the hide collection otherwise.
                    Case "Equals"

                        '##################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' AllReferencedOccurrences returns every occurrence under oDef that
                            ' references this definition, at any depth, so all copies of a part
                            ' get the same result.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' Definitions with no occurrence in this assembly are skipped and
                            ' neither shown nor hidden. Past this check the definition's
                            ' dictionary must hold the Prop1 key, or the lookup throws.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Definition groups are placed by the result alone, whatever their
                                ' current visibility.
                                If bPassesRule Then
                                    ' The show collection, the group enumerator and the shared
                                    ' oFirstCompOcc go in together, so every occurrence that
                                    ' AllReferencedOccurrences returned for this definition is
                                    ' handled in one call.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' Same call with the hide collection. A definition whose Prop1
                                    ' value fails Equals sends its whole group toward hiding, even
                                    ' when those occurrences are already hidden in this rep.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Virtual occurrences carry their properties in oDictVirtOccProps, keyed
                        ' by the occurrence itself, so they are tested here instead of through a
                        ' definition.
                        If IncludeVirtual Then

                            ' Each virtual occurrence's dictionary must hold the Prop1 key, or the
                            ' lookup throws.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' From here until the next definition loop, oFirstCompOcc names
                                ' the current virtual occurrence. After the loop it still holds
                                ' the last key, and that is the value the next VisColl call
                                ' receives.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' Visible is read after the rep was activated above, so it
                                ' reflects this rep.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' A virtual occurrence is queued only when its state must change:
                                ' hidden and passing goes to show, visible and failing goes to
                                ' hide. One already in the right state is left out of both
                                ' collections.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Example: a virtual occurrence that is hidden in this rep and
                                    ' passes Equals lands here. The same occurrence, already
                                    ' visible, would match neither branch and would not be added.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Example: VVisible True and bPassesRule False give a hide.
                                    ' Hidden and failing matches neither branch, so the rep's
                                    ' single hide call never carries an occurrence that is already
                                    ' hidden.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to Contains. The test is StringContains on the Prop1 value
                    ' against Val1, with IgnoreCase passed through. Placement works as in the
                    ' Equals case.
                    Case "Contains"

                        '##################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' The group is fetched afresh inside this case, so a Contains rule
                            ' works on the same definition groups as an Equals rule on the same
                            ' assembly.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' A definition with Count 0 is neither looked up nor added, so its
                            ' dictionary may lack the Prop1 key without raising an error for this
                            ' rule.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Only the StringContains result decides here. The group's present
                                ' visibility is never read for definitions, unlike the virtual
                                ' loop below.
                                If bPassesRule Then
                                    ' Every occurrence returned for the definition is queued to
                                    ' show.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' Failing Contains puts the whole group in the hide
                                    ' collection. A group never goes to both collections from this
                                    ' definition, because If and Else exclude each other.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If

                        Next

                        ' With IncludeVirtual False this case changes only definition groups, and
                        ' virtual occurrences keep whatever state the rep already gives them.
                        If IncludeVirtual Then

                            ' Each virtual occurrence is tested with the same Prop1 key and Val1
                            ' text that the definitions used, together with the same IgnoreCase
                            ' flag.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' Overwrites the shared occurrence variable with this pass's key
                                ' before Visible is read from it.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' This read follows Activate on the rep named by VRName, so the
                                ' value describes that rep and not whichever rep was active before
                                ' the call.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Hidden and passing Contains: the occurrence is queued to show.
                                ' Visible and passing needs no change and is left out.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Virtual occurrences are added one at a time, whereas
                                    ' definition groups reach the collections through VisColl.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing Contains: queued to hide. Hidden and
                                    ' failing is already in the wanted state, so it is skipped.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to BeginsWith. The test is StringBeginsWith on the Prop1 value
                    ' against Val1, with IgnoreCase passed through.
                    Case "BeginsWith"

                        '####################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' Each key of DictDefProps is looked up under oDef. A definition that
                            ' nothing under oDef references returns an empty enumerator, which the
                            ' next check skips.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' Only groups with at least one occurrence reach the Prop1 lookup, so
                            ' an empty group can neither throw nor change the rep.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Example: StringBeginsWith returning True sends the group to
                                ' show, and False sends it to hide. No third outcome exists for a
                                ' definition group.
                                If bPassesRule Then
                                    ' The group is queued for showing together with the shared
                                    ' occurrence variable.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' The group is queued for hiding. Because hiding runs after
                                    ' showing at the end of the rep, a hide queued here wins over
                                    ' any show of the same occurrence.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Skipped entirely when IncludeVirtual is False. In that case
                        ' oDictVirtOccProps is never enumerated, and its dictionaries need not
                        ' hold Prop1.
                        If IncludeVirtual Then

                            ' Every virtual occurrence in the dictionary is visited, whether or
                            ' not it sits under oDef. Each one must carry Prop1, or the lookup
                            ' below throws.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' From here on the shared variable names the virtual occurrence.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' Visible is read before the test so that the two branches below
                                ' can compare the current state with the result.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Hidden and passing BeginsWith: queued to show.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Only occurrences that must change state are added, which
                                    ' keeps the show collection small.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing BeginsWith: queued to hide.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to EndsWith. The test is StringEndsWith on the Prop1 value
                    ' against Val1, with IgnoreCase passed through.
                    Case "EndsWith"

                        '####################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' Each definition is looked up again for the EndsWith rule. Groups are
                            ' recomputed for every rep, because the loop runs once per rule
                            ' dictionary.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' A definition without occurrences here is skipped, so it adds nothing
                            ' to either collection.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' The StringEndsWith result alone picks the collection for the
                                ' whole group.
                                If bPassesRule Then
                                    ' All of this definition's occurrences are queued to show.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' All of this definition's occurrences are queued to hide.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Virtual occurrences are handled only on request, and after all
                        ' definition groups, so they are appended behind the groups in each
                        ' collection.
                        If IncludeVirtual Then

                            ' The Prop1 key and Val1 text come from the same rule dictionary as
                            ' for the definitions.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' The key replaces the value that the definition loop left in the
                                ' shared variable.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' The state is read in the active rep just before the EndsWith
                                ' test.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Hidden and passing EndsWith: queued to show.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Appended to the show collection after any definition groups
                                    ' already queued.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing EndsWith: queued to hide.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to DoesNotContain. The test is StringDoesNotContain on the
                    ' Prop1 value against Val1, with IgnoreCase passed through.
                    Case "DoesNotContain"

                        '####################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' The group is fetched once per definition. Everything the
                            ' DoesNotContain test decides below applies to all of it.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' An empty group skips the lookup of Prop1, so that key need not exist
                            ' for unused definitions.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' StringDoesNotContain returning True means show, and False means
                                ' hide, for the whole group.
                                If bPassesRule Then
                                    ' The whole group is queued to show.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' The whole group is queued to hide.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Without IncludeVirtual, virtual occurrences keep the state they have in
                        ' this rep.
                        If IncludeVirtual Then

                            ' Each virtual occurrence is tested with DoesNotContain against Val1,
                            ' passing IgnoreCase.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' The current virtual occurrence is placed in the shared variable.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' The current state in the rep being updated is read here.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase)

                                ' Hidden and passing DoesNotContain: queued to show.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Queued to show only because it is currently hidden.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing DoesNotContain: queued to hide.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to Exists. Val1 is not read and IgnoreCase is not passed; only
                    ' the Prop1 value itself is tested.
                    Case "Exists"

                        '##################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' The group is fetched for the Exists rule. This case reads only Prop1
                            ' from the rule dictionary, so a rule without Val1 still works here.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' Only non-empty groups reach StringExists. That helper receives the
                            ' Prop1 value alone, with no IgnoreCase and no comparison text.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringExists(oDefPropKVP.Value(oDict.Item("Prop1")))

                                ' The StringExists result alone picks show or hide for the group.
                                If bPassesRule Then
                                    ' The group is queued to show.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' The group is queued to hide.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Virtual occurrences are tested with the same single-argument
                        ' StringExists call.
                        If IncludeVirtual Then

                            ' Each virtual dictionary must hold the Prop1 key.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' The shared variable now holds the virtual occurrence.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' The state is read in the active rep.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1")))

                                ' Hidden and passing Exists: queued to show.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Queued for the single show call made for this rep.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing Exists: queued to hide.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                    ' Cont1 reduces to DoesNotExist. IgnoreCase is not passed to this test.
                    Case "DoesNotExist"

                        '##################################################################################
                        For Each oDefPropKVP In DictDefProps

                            ' The group is fetched for the DoesNotExist rule, the last
                            ' single-condition label that runs a test.
                            oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                            ' Past this check StringDoesNotExist receives the Prop1 value and the
                            ' Cont1 text as stored, spaces included, rather than the stripped s.
                            ' Val1 is never read in this case.
                            If oDefCompOccs.Count > 0 Then

                                ' Determine if the rule applies
                                bPassesRule = StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1"))

                                ' The StringDoesNotExist result alone decides where the group
                                ' goes.
                                If bPassesRule Then
                                    ' The group is queued to show.
                                    VisColl(oDefCompOccs, oOccToVis, oFirstCompOcc)
                                Else
                                    ' The group is queued to hide.
                                    VisColl(oDefCompOccs, oOccToInvis, oFirstCompOcc)
                                End If

                            End If
                        Next

                        ' Virtual occurrences get the same two-argument call, with Cont1 passed
                        ' through unchanged.
                        If IncludeVirtual Then

                            ' Each virtual dictionary must hold the Prop1 key.
                            For Each oVirtOccPropsKVP In oDictVirtOccProps

                                ' The shared variable is reassigned to the virtual key.
                                oFirstCompOcc = oVirtOccPropsKVP.Key
                                ' The state is read in the active rep.
                                VVisible = oFirstCompOcc.Visible

                                ' Determine if the rule applies
                                bPassesRule = StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1"))

                                ' Hidden and passing DoesNotExist: queued to show.
                                If VVisible = False AndAlso bPassesRule = True Then
                                    ' Added to the show collection.
                                    oOccToVis.Add(oFirstCompOcc)
                                ElseIf VVisible = True AndAlso bPassesRule = False Then
                                    ' Visible and failing DoesNotExist: queued to hide.
                                    oOccToInvis.Add(oFirstCompOcc)
                                End If

                            Next

                        End If

                End Select

            Else
                '####################################################################################################################

                ' Create a string similar to that produced by the rule creation form:
                ' the first condition and the second condition are joined


                Dim s1 As String = s & Replace(oDict.Item("Cont2"), " ", "")
                ' The two conditions' labels are joined without spaces into s1; for example,
                ' Begins With and Ends With give BeginsWithEndsWith. Seven condition names give 49
                ' combinations under each of and and Or. An AndOr value matching neither branch
                ' label runs no test, so both collections stay empty.
                Dim AndOr As String = oDict.Item("AndOr")

                '####################################################################################################################
                ' Switch based on whether using AND or OR logic
                Select Case AndOr

                    ' Every case in this branch joins the two tests with AndAlso. When the first
                    ' test fails, the Prop2 lookup is never made, so a dictionary missing Prop2
                    ' only throws for items that pass the first test.
                    Case "and"

                        '####################################################################################

                        Select Case s1

                            ' Cont1 and Cont2 both reduce to Equals. An item passes only when
                            ' Prop1 equals Val1 and Prop2 equals Val2.
                            Case "EqualsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' As in the single-condition branch, all occurrences of the
                                    ' definition at any depth share one result.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Definitions without occurrences in this assembly are
                                    ' skipped, so their dictionaries are never read.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Reached only when both StringEquals calls return
                                            ' True, for example when Prop1 equals Val1 and Prop2
                                            ' equals Val2 as the helper judges them.
                                            bPassesRule = True
                                        Else
                                            ' Example: first call True and second False gives
                                            ' False. First call False also gives False, and then
                                            ' the Prop2 lookup is never made for this definition.
                                            bPassesRule = False
                                        End If

                                        ' Unlike the single-condition branch, both collections are
                                        ' handed over and SetOccVis chooses where the group goes
                                        ' from bPassesRule.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set;
                                ' otherwise they keep whatever state the rep already has.
                                If IncludeVirtual Then

                                    ' Virtual occurrences are visited after all definitions, and
                                    ' their results go through SetVirtOccVis instead of SetOccVis.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        ' The key is the virtual occurrence itself; its dictionary
                                        ' must hold Prop1, and Prop2 whenever the first test
                                        ' passes.
                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' Visible is read after this rep was activated, and is
                                        ' passed on so SetVirtOccVis can compare it with the
                                        ' result.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both StringEquals calls returned True for this
                                            ' virtual occurrence.
                                            bPassesRule = True
                                        Else
                                            ' Any other outcome, including a first call that
                                            ' returns False, lands here.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis receives the current state and the result
                                        ' together with both collections.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and Contains on Prop2 against Val2.
                            ' Both must hold.
                            Case "EqualsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' Each definition's group is fetched, and the
                                    ' Equals-then-Contains pair decides for all of it.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups read Prop1, and Prop2 is read only
                                    ' when the first test passes.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEquals on Prop1 and StringContains on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals True and Contains False gives False,
                                            ' so SetOccVis gets False for the whole group.
                                            bPassesRule = False
                                        End If

                                        ' Both collections are passed, and SetOccVis places the
                                        ' group from bPassesRule.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are skipped unless IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and needs Prop2
                                    ' whenever the Equals test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        ' The virtual key replaces whatever occurrence the
                                        ' definition loop left behind.
                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' VVisible is handed to SetVirtOccVis with the result.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed for this virtual occurrence.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed. When the first failed,
                                            ' StringContains was never called.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis receives the state read above, the result
                                        ' and both collections.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and BeginsWith on Prop2 against Val2.
                            ' Both must hold.
                            Case "EqualsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-then-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped before any property lookup.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both StringEquals on Prop1 and StringBeginsWith on
                                            ' Prop2 returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals False gives False at once, and Prop2
                                            ' is not looked up for this item.
                                            bPassesRule = False
                                        End If

                                        ' The group's placement is left to SetOccVis.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are only tested when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair of tests.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current state is captured in the rep for
                                        ' SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' At least one test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis together.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and EndsWith on Prop2 against Val2.
                            ' Both must hold.
                            Case "EqualsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-then-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' A definition with no occurrences never reaches either test.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEquals and StringEndsWith both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals True and EndsWith False gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group using bPassesRule.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence must supply Prop1, and Prop2 once
                                    ' Equals passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state in the active rep is read before the tests.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed for this virtual occurrence.
                                            bPassesRule = True
                                        Else
                                            ' A failing Equals skips the EndsWith call entirely.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state, the result and both
                                        ' collections.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and DoesNotContain on Prop2 against
                            ' Val2. Both must hold.
                            Case "EqualsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-then-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Prop1 and Prop2 are read only for definitions with
                                    ' occurrences.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEquals on Prop1 and StringDoesNotContain on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals True and DoesNotContain False gives
                                            ' False, so the group is steered toward hiding.
                                            bPassesRule = False
                                        End If

                                        ' Both collections are handed over for SetOccVis to choose
                                        ' from.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped when IncludeVirtual is False.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair and the
                                    ' same IgnoreCase flag.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison inside
                                        ' SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement from the state and
                                        ' the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and Exists on Prop2. Val2 is not read.
                            Case "EqualsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-then-Exists pair. Val2
                                    ' is never needed here.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped, so neither property is read for
                                    ' them.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Prop1 equals Val1 by StringEquals and StringExists
                                            ' accepts the Prop2 value.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals True and Exists False gives False.
                                            ' Equals False gives False without calling
                                            ' StringExists.
                                            bPassesRule = False
                                        End If

                                        ' The group is placed by SetOccVis.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 only when
                                    ' Equals passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, and DoesNotExist on Prop2. Val2 is not
                            ' read.
                            Case "EqualsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-then-DoesNotExist pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested. The second test takes the
                                    ' Cont2 text as stored instead of Val2.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringEquals passed, and StringDoesNotExist on the
                                            ' Prop2 value with Cont2 returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Equals True and DoesNotExist False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' The group is placed by SetOccVis.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence must hold Prop1, and Prop2 once
                                    ' Equals passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current state is read for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis receives the state, the result and both
                                        ' collections.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and Equals on Prop2 against Val2.
                            ' Both must hold.
                            Case "ContainsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Definitions without occurrences are never read.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringContains on Prop1 and StringEquals on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains False gives False straight away,
                                            ' and Prop2 is not looked up.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 whenever
                                    ' Contains passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on both properties, each against its own value. Both must
                            ' hold.
                            Case "ContainsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringContains returned True for Prop1 against Val1
                                            ' and for Prop2 against Val2.
                                            bPassesRule = True
                                        Else
                                            ' Example: Prop1 passes and Prop2 fails, which gives
                                            ' False and steers the group toward hiding.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group from bPassesRule.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both Contains tests
                                    ' with IgnoreCase.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' At least one test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and BeginsWith on Prop2 against
                            ' Val2. Both must hold.
                            Case "ContainsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Prop1 is read only for non-empty groups.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringContains on Prop1 and StringBeginsWith on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains True and BeginsWith False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' Contains passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and EndsWith on Prop2 against Val2.
                            ' Both must hold.
                            Case "ContainsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups skip both tests.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringContains and StringEndsWith both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains False gives False, and
                                            ' StringEndsWith is not called.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and DoesNotContain on Prop2 against
                            ' Val2. When Prop1 and Prop2 are the same property, both can hold only
                            ' if Val1 is found and Val2 is not.
                            Case "ContainsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringContains on Prop1 and StringDoesNotContain on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains True and DoesNotContain False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Contains
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and Exists on Prop2. Val2 is not
                            ' read.
                            Case "ContainsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-Exists pair. Val2
                                    ' plays no part.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringContains passed on Prop1 and StringExists
                                            ' accepted the Prop2 value.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains True and Exists False gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, and DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "ContainsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-then-DoesNotExist
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are read. The second test takes the
                                    ' Cont2 text as stored, not Val2.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringContains and StringDoesNotExist both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Contains False gives False without the
                                            ' DoesNotExist call.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Contains
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and Equals on Prop2 against Val2.
                            ' Both must hold.
                            Case "BeginsWithEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringBeginsWith on Prop1 and StringEquals on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith True and Equals False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and Contains on Prop2 against
                            ' Val2. Both must hold.
                            Case "BeginsWithContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringBeginsWith and StringContains both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith False gives False, and Prop2 is
                                            ' not looked up.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' BeginsWith passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on both properties, each against its own value. Both must
                            ' hold.
                            Case "BeginsWithBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-BeginsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringBeginsWith returned True for both property and
                                            ' value pairs.
                                            bPassesRule = True
                                        Else
                                            ' Example: the first passes and the second fails,
                                            ' which gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both BeginsWith tests.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and EndsWith on Prop2 against
                            ' Val2. Both must hold.
                            Case "BeginsWithEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups read the properties.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringBeginsWith on Prop1 and StringEndsWith on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith True and EndsWith False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once
                                    ' BeginsWith passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and DoesNotContain on Prop2
                            ' against Val2. Both must hold.
                            Case "BeginsWithDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringBeginsWith and StringDoesNotContain both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith False gives False without
                                            ' calling StringDoesNotContain.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and Exists on Prop2. Val2 is not
                            ' read.
                            Case "BeginsWithExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-Exists pair.
                                    ' Val2 is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringBeginsWith passed on Prop1 and StringExists
                                            ' accepted the Prop2 value.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith True and Exists False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once
                                    ' BeginsWith passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, and DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "BeginsWithDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-then-DoesNotExist
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped. The second test receives Cont2 as
                                    ' stored instead of Val2.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringBeginsWith and StringDoesNotExist both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: BeginsWith True and DoesNotExist False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and Equals on Prop2 against Val2.
                            ' Both must hold.
                            Case "EndsWithEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEndsWith on Prop1 and StringEquals on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith False gives False, and Prop2 is
                                            ' never read.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once EndsWith
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and Contains on Prop2 against Val2.
                            ' Both must hold.
                            Case "EndsWithContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEndsWith and StringContains both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith True and Contains False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and BeginsWith on Prop2 against
                            ' Val2. Both must hold.
                            Case "EndsWithBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEndsWith on Prop1 and StringBeginsWith on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith True and BeginsWith False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' EndsWith passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on both properties, each against its own value. Both must
                            ' hold.
                            Case "EndsWithEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEndsWith returned True for both property and
                                            ' value pairs.
                                            bPassesRule = True
                                        Else
                                            ' Example: the first fails, which gives False without
                                            ' the second call.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both EndsWith tests.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and DoesNotContain on Prop2 against
                            ' Val2. Both must hold.
                            Case "EndsWithDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringEndsWith and StringDoesNotContain both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith True and DoesNotContain False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once EndsWith
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and Exists on Prop2. Val2 is not
                            ' read.
                            Case "EndsWithExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-Exists pair. Val2
                                    ' is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringEndsWith passed on Prop1 and StringExists
                                            ' accepted the Prop2 value.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith False gives False without calling
                                            ' StringExists.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, and DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "EndsWithDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-then-DoesNotExist
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested. The second
                                    ' test receives Cont2 as stored.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringEndsWith and StringDoesNotExist both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: EndsWith True and DoesNotExist False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once EndsWith
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and Equals on Prop2 against
                            ' Val2. Both must hold.
                            Case "DoesNotContainEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-then-Equals
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotContain on Prop1 and StringEquals on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain False gives False, and Prop2
                                            ' is not looked up.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and Contains on Prop2 against
                            ' Val2. Both must hold.
                            Case "DoesNotContainContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-then-Contains
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotContain on Prop1 and StringContains on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain True and Contains False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and BeginsWith on Prop2
                            ' against Val2. Both must hold.
                            Case "DoesNotContainBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-then-BeginsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotContain and StringBeginsWith both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain True and BeginsWith False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and EndsWith on Prop2 against
                            ' Val2. Both must hold.
                            Case "DoesNotContainEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-then-EndsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotContain and StringEndsWith both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain False gives False without
                                            ' calling StringEndsWith.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on both properties, each against its own value. Both
                            ' must hold.
                            Case "DoesNotContainDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the
                                    ' DoesNotContain-then-DoesNotContain pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotContain returned True for both property
                                            ' and value pairs.
                                            bPassesRule = True
                                        Else
                                            ' Example: the first passes and the second fails,
                                            ' which gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both DoesNotContain
                                    ' tests.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and Exists on Prop2. Val2 is
                            ' not read.
                            Case "DoesNotContainExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-then-Exists
                                    ' pair. Val2 is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringDoesNotContain passed on Prop1 and
                                            ' StringExists accepted the Prop2 value.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain True and Exists False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, and DoesNotExist on Prop2.
                            ' Val2 is not read.
                            Case "DoesNotContainDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the
                                    ' DoesNotContain-then-DoesNotExist pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped. The second test receives Cont2 as
                                    ' stored.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringDoesNotContain and StringDoesNotExist both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotContain False gives False without
                                            ' the DoesNotExist call.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and Equals on Prop2 against Val2. Val1 is not read.
                            Case "ExistsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-Equals pair. Val1
                                    ' is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringExists accepted the Prop1 value and
                                            ' StringEquals passed on Prop2 against Val2.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists False gives False, and Prop2 is
                                            ' never looked up.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once Exists
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and Contains on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringExists on Prop1 and StringContains on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists True and Contains False gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and BeginsWith on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringExists on Prop1 and StringBeginsWith on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists True and BeginsWith False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Exists
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and EndsWith on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringExists on Prop1 and StringEndsWith on Prop2
                                            ' both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists False gives False without calling
                                            ' StringEndsWith.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and DoesNotContain on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "ExistsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringExists on Prop1 and StringDoesNotContain on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists True and DoesNotContain False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' Exists passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on both properties. Neither Val1 nor Val2 is read, and
                            ' IgnoreCase plays no part.
                            Case "ExistsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-Exists pair. Only
                                    ' the Prop1 and Prop2 keys are read from the rule.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringExists accepted both property values.
                                            bPassesRule = True
                                        Else
                                            ' Example: Prop1 accepted and Prop2 rejected gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both StringExists
                                    ' calls.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, and DoesNotExist on Prop2. No value is read and
                            ' IgnoreCase plays no part.
                            Case "ExistsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-then-DoesNotExist pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested. The second test receives
                                    ' Cont2 as stored.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringExists on Prop1 and StringDoesNotExist on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: Exists False gives False, and Prop2 is not
                                            ' looked up.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Exists
                                    ' passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and Equals on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "DoesNotExistEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-Equals pair.
                                    ' The first test takes Cont1 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotExist on Prop1 and StringEquals on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist True and Equals False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and Contains on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-Contains
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotExist on Prop1 and StringContains on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist False gives False without
                                            ' calling StringContains.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and BeginsWith on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-BeginsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotExist and StringBeginsWith both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist True and BeginsWith False
                                            ' gives False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and EndsWith on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-EndsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotExist and StringEndsWith both returned
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist True and EndsWith False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and DoesNotContain on Prop2 against Val2.
                            ' Val1 is not read.
                            Case "DoesNotExistDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the
                                    ' DoesNotExist-then-DoesNotContain pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' StringDoesNotExist and StringDoesNotContain both
                                            ' returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist False gives False, and Prop2
                                            ' is never read.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, and Exists on Prop2. No value is read and
                            ' IgnoreCase plays no part.
                            Case "DoesNotExistExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-Exists pair.
                                    ' Neither Val1 nor Val2 is read.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' StringDoesNotExist on Prop1 and StringExists on
                                            ' Prop2 both returned True.
                                            bPassesRule = True
                                        Else
                                            ' Example: DoesNotExist True and Exists False gives
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once the
                                    ' first test passes.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on both properties. No value is read and IgnoreCase
                            ' plays no part.
                            Case "DoesNotExistDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-then-DoesNotExist
                                    ' pair. The calls take Cont1 and Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' StringDoesNotExist returned True for both
                                            ' properties.
                                            bPassesRule = True
                                        Else
                                            ' Example: the first returns False, which gives False
                                            ' without the second call.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through both DoesNotExist
                                    ' tests.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True AndAlso _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Both tests passed.
                                            bPassesRule = True
                                        Else
                                            ' Either test failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                        End Select

                    ' Every case in this branch joins the two tests with OrElse. When the first
                    ' test passes, the Prop2 lookup is never made, so a dictionary missing Prop2
                    ' only throws for items that fail the first test. The case list and the
                    ' helpers match the and branch; only the joining differs.
                    Case "Or"

                        '####################################################################################

                        Select Case s1

                            ' Equals on Prop1 against Val1, or Equals on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EqualsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-Equals pair. The
                                    ' AndOr value must match the Or label for this branch to run.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped, so neither property is read for
                                    ' them.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Prop1 passes Equals, which gives True at
                                            ' once, and Prop2 is never looked up. Prop1 failing
                                            ' and Prop2 passing also gives True.
                                            bPassesRule = True
                                        Else
                                            ' Reached only when both StringEquals calls return
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' Under Or more groups pass than under and, so the same
                                        ' two conditions usually send more groups toward showing.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 only when the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' One passing test is enough.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or Contains on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EqualsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Equals False and Contains True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Reached only when Equals and Contains both return
                                            ' False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or BeginsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EqualsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Equals True gives True, and
                                            ' StringBeginsWith is not called.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Equals
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or EndsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EqualsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Equals False and EndsWith True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or DoesNotContain on Prop2 against
                            ' Val2. Either one is enough.
                            Case "EqualsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-DoesNotContain pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Equals False and DoesNotContain True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Reached only when Equals and DoesNotContain both
                                            ' return False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' Equals fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or Exists on Prop2. Val2 is not read.
                            Case "EqualsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-Exists pair. Val2 is
                                    ' not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: Equals False and Exists True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Equals on Prop1 against Val1, or DoesNotExist on Prop2. Val2 is not
                            ' read.
                            Case "EqualsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Equals-or-DoesNotExist pair.
                                    ' The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEquals(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: Equals True gives True without the
                                            ' DoesNotExist call.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Equals
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or Equals on Prop2 against Val2.
                            ' Either one is enough.
                            Case "ContainsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Contains False and Equals True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on both properties, each against its own value. Either one
                            ' is enough.
                            Case "ContainsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Prop1 passes Contains, which gives True,
                                            ' and Prop2 is not looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both Contains tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or BeginsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "ContainsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Contains False and BeginsWith True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or EndsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "ContainsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Contains True gives True without calling
                                            ' StringEndsWith.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Contains
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or DoesNotContain on Prop2 against
                            ' Val2. When both name the same property with the same value, every
                            ' item passes.
                            Case "ContainsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Contains False and DoesNotContain True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or Exists on Prop2. Val2 is not
                            ' read.
                            Case "ContainsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-Exists pair. Val2
                                    ' is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: Contains False and Exists True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' Contains fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Contains on Prop1 against Val1, or DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "ContainsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Contains-or-DoesNotExist pair.
                                    ' The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringContains(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: Contains True gives True, and Prop2 is
                                            ' never read.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or Equals on Prop2 against Val2.
                            ' Either one is enough.
                            Case "BeginsWithEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: BeginsWith False and Equals True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once
                                    ' BeginsWith fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or Contains on Prop2 against Val2.
                            ' Either one is enough.
                            Case "BeginsWithContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: BeginsWith True gives True without calling
                                            ' StringContains.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on both properties, each against its own value. Either
                            ' one is enough.
                            Case "BeginsWithBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Prop1 fails BeginsWith and Prop2 passes,
                                            ' which gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both BeginsWith tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or EndsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "BeginsWithEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: BeginsWith False and EndsWith True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or DoesNotContain on Prop2 against
                            ' Val2. Either one is enough.
                            Case "BeginsWithDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: BeginsWith True gives True, and Prop2 is
                                            ' not looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once
                                    ' BeginsWith fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or Exists on Prop2. Val2 is not
                            ' read.
                            Case "BeginsWithExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-Exists pair. Val2
                                    ' is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: BeginsWith False and Exists True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' BeginsWith on Prop1 against Val1, or DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "BeginsWithDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the BeginsWith-or-DoesNotExist
                                    ' pair. The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: BeginsWith False and DoesNotExist True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' BeginsWith fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or Equals on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EndsWithEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: EndsWith True gives True without calling
                                            ' StringEquals.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or Contains on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EndsWithContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: EndsWith False and Contains True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once EndsWith
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or BeginsWith on Prop2 against Val2.
                            ' Either one is enough.
                            Case "EndsWithBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: EndsWith False and BeginsWith True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on both properties, each against its own value. Either one
                            ' is enough.
                            Case "EndsWithEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Prop1 passes EndsWith, which gives True,
                                            ' and Prop2 is never looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both EndsWith tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or DoesNotContain on Prop2 against
                            ' Val2. Either one is enough.
                            Case "EndsWithDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: EndsWith False and DoesNotContain True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or Exists on Prop2. Val2 is not
                            ' read.
                            Case "EndsWithExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-Exists pair. Val2
                                    ' is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: EndsWith True gives True without calling
                                            ' StringExists.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once EndsWith
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' EndsWith on Prop1 against Val1, or DoesNotExist on Prop2. Val2 is
                            ' not read.
                            Case "EndsWithDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the EndsWith-or-DoesNotExist pair.
                                    ' The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: EndsWith False and DoesNotExist True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or Equals on Prop2 against
                            ' Val2. Either one is enough.
                            Case "DoesNotContainEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-Equals pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotContain False and Equals True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or Contains on Prop2 against
                            ' Val2. Either one is enough.
                            Case "DoesNotContainContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-Contains
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotContain True gives True, and Prop2
                                            ' is not looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or BeginsWith on Prop2 against
                            ' Val2. Either one is enough.
                            Case "DoesNotContainBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-BeginsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotContain False and BeginsWith True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or EndsWith on Prop2 against
                            ' Val2. Either one is enough.
                            Case "DoesNotContainEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-EndsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotContain False and EndsWith True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on both properties, each against its own value.
                            ' Either one is enough.
                            Case "DoesNotContainDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the
                                    ' DoesNotContain-or-DoesNotContain pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Prop1 fails DoesNotContain and Prop2
                                            ' passes, which gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both DoesNotContain tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or Exists on Prop2. Val2 is
                            ' not read.
                            Case "DoesNotContainExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-Exists pair.
                                    ' Val2 is not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: DoesNotContain True gives True without
                                            ' calling StringExists.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotContain on Prop1 against Val1, or DoesNotExist on Prop2. Val2
                            ' is not read.
                            Case "DoesNotContainDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotContain-or-DoesNotExist
                                    ' pair. The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: DoesNotContain False and DoesNotExist True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Val1"), IgnoreCase) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or Equals on Prop2 against Val2. Val1 is not read.
                            Case "ExistsEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-Equals pair. Val1 is
                                    ' not used.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Exists True gives True, and Prop2 is never
                                            ' looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or Contains on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Exists False and Contains True gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once
                                    ' Exists fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or BeginsWith on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-BeginsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Exists False and BeginsWith True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or EndsWith on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "ExistsEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Exists True gives True without calling
                                            ' StringEndsWith.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once Exists
                                    ' fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or DoesNotContain on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "ExistsDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-DoesNotContain pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: Exists False and DoesNotContain True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on either property. No value is read and IgnoreCase plays no
                            ' part.
                            Case "ExistsExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-Exists pair. Only the
                                    ' Prop1 and Prop2 keys are read from the rule.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: Prop1 rejected and Prop2 accepted by
                                            ' StringExists gives True.
                                            bPassesRule = True
                                        Else
                                            ' Neither property value was accepted.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' Exists on Prop1, or DoesNotExist on Prop2. No value is read and
                            ' IgnoreCase plays no part.
                            Case "ExistsDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the Exists-or-DoesNotExist pair.
                                    ' The second test takes Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringExists(oDefPropKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: Exists True gives True, and the
                                            ' DoesNotExist call is skipped.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop1"))) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or Equals on Prop2 against Val2. Val1 is not
                            ' read.
                            Case "DoesNotExistEquals"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-Equals pair.
                                    ' The first test takes Cont1 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringEquals(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotExist False and Equals True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringEquals(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or Contains on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistContains"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-Contains pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringContains(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotExist True gives True without
                                            ' calling StringContains.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringContains(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or BeginsWith on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistBeginsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-BeginsWith
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringBeginsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotExist False and BeginsWith True
                                            ' gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary must hold Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for comparison.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringBeginsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or EndsWith on Prop2 against Val2. Val1 is
                            ' not read.
                            Case "DoesNotExistEndsWith"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-EndsWith pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only non-empty groups are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringEndsWith(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotExist False and EndsWith True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence goes through the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the current rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringEndsWith(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or DoesNotContain on Prop2 against Val2. Val1
                            ' is not read.
                            Case "DoesNotExistDoesNotContain"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-DoesNotContain
                                    ' pair.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringDoesNotContain(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' Example: DoesNotExist True gives True, and Prop2 is
                                            ' never looked up.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences follow only when requested.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The current visibility is read.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringDoesNotContain(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Val2"), IgnoreCase) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' State and result go to SetVirtOccVis.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on Prop1, or Exists on Prop2. No value is read and
                            ' IgnoreCase plays no part.
                            Case "DoesNotExistExists"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-Exists pair.
                                    ' Neither Val1 nor Val2 is read.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Only definitions with occurrences are tested.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringExists(oDefPropKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' Example: DoesNotExist False and Exists True gives
                                            ' True.
                                            bPassesRule = True
                                        Else
                                            ' Both tests returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Skipped without IncludeVirtual.
                                If IncludeVirtual Then

                                    ' Each virtual occurrence is tested with the same pair.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is captured for SetVirtOccVis.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringExists(oVirtOccPropsKVP.Value(oDict.Item("Prop2"))) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis gets the state and the result.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                            ' DoesNotExist on either property. No value is read and IgnoreCase
                            ' plays no part.
                            Case "DoesNotExistDoesNotExist"

                                '########################################################################
                                For Each oDefPropKVP In DictDefProps

                                    ' The group is fetched for the DoesNotExist-or-DoesNotExist
                                    ' pair. The calls take Cont1 and Cont2 as stored.
                                    oDefCompOccs = oCompOccs.AllReferencedOccurrences(oDefPropKVP.Key)

                                    ' Empty groups are skipped.
                                    If oDefCompOccs.Count > 0 Then

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringDoesNotExist(oDefPropKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' Example: the first DoesNotExist call returns False
                                            ' and the second returns True, which gives True.
                                            bPassesRule = True
                                        Else
                                            ' Both DoesNotExist calls returned False.
                                            bPassesRule = False
                                        End If

                                        ' SetOccVis places the group, and this is the last case
                                        ' before the visibility calls run for the rep.
                                        SetOccVis(bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc, oDefCompOccs)

                                    End If
                                Next

                                ' Virtual occurrences are tested only when IncludeVirtual is set.
                                If IncludeVirtual Then

                                    ' Each virtual dictionary needs Prop1, and Prop2 once the
                                    ' first test fails.
                                    For Each oVirtOccPropsKVP In oDictVirtOccProps

                                        oFirstCompOcc = oVirtOccPropsKVP.Key
                                        ' The state is read in the active rep.
                                        VVisible = oFirstCompOcc.Visible

                                        ' Determine if the rule applies
                                        If StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop1")), oDict.Item("Cont1")) = True OrElse _
                                            StringDoesNotExist(oVirtOccPropsKVP.Value(oDict.Item("Prop2")), oDict.Item("Cont2")) = True Then
                                            ' At least one test passed.
                                            bPassesRule = True
                                        Else
                                            ' Both tests failed.
                                            bPassesRule = False
                                        End If

                                        ' SetVirtOccVis decides the placement, and the collections
                                        ' it fills are applied just after the Select blocks close.
                                        SetVirtOccVis(VVisible, bPassesRule, oOccToVis, oOccToInvis, oFirstCompOcc)

                                    Next

                                End If

                        End Select

                End Select

                '####################################################################################################################

            End If

            '####################################################################################################################
            ' Perform visibility
            If oOccToVis.Count > 0 Then

                ' Empty collections are not passed on, so a rep whose rule matched nothing gets no
                ' visibility call at all. Showing runs before hiding.
                oExistingViewRep.SetVisibilityOfOccurrences(oOccToVis, True)

            End If

            ' Hiding runs second, so an occurrence that landed in both collections ends up hidden.
            If oOccToInvis.Count > 0 Then

                ' All hides for this rep go through in one call rather than one call per
                ' occurrence.
                oExistingViewRep.SetVisibilityOfOccurrences(oOccToInvis, False)

            End If
            '####################################################################################################################

            ' Zoom to fit view to screen
            If FitToScreenOnCreate = True Then

                ' The fit runs after both visibility calls, so it works on the display as this
                ' rule left it. The optional lock comes after the fit, and only then is the grid
                ' row cleared, so a row is unticked only once its rep has been fully processed.
                ApplyFitToScreen(InvApp)

            End If


            '####################################################################################################################
            ' If locking check box is ticked set to true
            If LockAfter = True Then oExistingViewRep.Locked = True
            '####################################################################################################################

            If bNoGrid = False Then

                ' Revert bold font back to non bold
                MultipleViewRepCreation.MakeGVRowNotBold(i, DataGridView1)

                ' Set the check box for the row to false
                MultipleViewRepCreation.MakeGVRowUnTicked(i, DataGridView1)

                'Unselect it so that it reverts back to the original colour
                DataGridView1.Rows(i).Selected = False

            End If

            '####################################################################################################################

        Next

    End Sub

End Module
