' Shows or hides a part's work planes, directly in the part or through proxies when the part is
' being edited inside an assembly. Hiding switches every plane off with no interaction. Showing
' switches every plane on and lets the user pick planes until Esc. The picked planes are then made
' visible and the rest get back their entry visibility; with no picks every plane stays visible.
' CommonInventor.PerformanceStart and PerformanceFinish bracket the edits before and after
' picking, with user interaction locked around each bracket.
Imports Inventor
Imports Fenravia.Common.InventorUtils
Imports System.Runtime.InteropServices


Friend Class WorkplaneVisibilityCommand

    ''' <summary>
    ''' The active edit document must give a PartComponentDefinition; otherwise the Catch below
    ''' shows the error.
    ''' </summary>
    Public Shared Sub WorkPlaneVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim oTransaction As Transaction = Nothing

        ' Read outside the Try so Finally can always redraw.
        Dim oView As Inventor.View = ThisApplication.ActiveView

        Dim isDrawingMode As Boolean = False

        Try
            ' UI input and prompts stay off while planes change in bulk, and they are switched
            ' back on for picking and in Finally.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oSelected As Object = Nothing
            ' Records which planes were picked; the stored byte is never read, only the presence
            ' of the key.
            Dim oVisibleDict As New System.Collections.Generic.Dictionary(Of System.Object, System.Byte)
            Dim numSelected As Integer = 0
            Dim word As String = ""
            If Visible = True Then
                word = "visible"
            Else
                word = "invisible"
            End If

            Dim oDoc As Document = Nothing
            oDoc = ThisApplication.ActiveEditDocument
            'If the active document is not the active edit document
            'Then we are editing in drawing or place-in-assembly mode
            If ReferenceEquals(oDoc, ThisApplication.ActiveDocument) = False Then
                isDrawingMode = True
            End If

            ' First bracket, covering recording and, on the show path, turning on every plane
            ' before the user starts picking.
            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "WorkplaneVisibility", True)

            Dim oCompDef As PartComponentDefinition
            oCompDef = oDoc.ComponentDefinition

            ' Each plane, or its proxy, with the visibility it had on entry; typed as Object so
            ' both kinds fit in one map.
            Dim oPlanesDict As New System.Collections.Generic.Dictionary(Of System.Object, System.Boolean)
            Dim oWorkPlane As WorkPlane = Nothing
            Dim oWorkPlanes As WorkPlanes = oCompDef.WorkPlanes

            Dim oAsmDoc As AssemblyDocument = Nothing
            Dim oOccurrence As ComponentOccurrence = Nothing
            Dim oWorkPlaneProxy As WorkPlaneProxy = Nothing
            Dim origUserPlanesVis As Boolean = False
            Dim origOriginPlanesVis As Boolean = False
            If isDrawingMode = True Then

                If isDrawingMode = True Then
                    oAsmDoc = CType(ThisApplication.ActiveDocument, AssemblyDocument)

                    ' On the show path the assembly's origin and user work plane switches are
                    ' saved, then forced on so proxies can show during picking.
                    If Visible Then
                        origOriginPlanesVis = oAsmDoc.ObjectVisibility.OriginWorkPlanes
                        oAsmDoc.ObjectVisibility.OriginWorkPlanes = True

                        origUserPlanesVis = oAsmDoc.ObjectVisibility.UserWorkPlanes
                        oAsmDoc.ObjectVisibility.UserWorkPlanes = True

                        If origOriginPlanesVis = False OrElse origUserPlanesVis = False Then
                            Dim Answer As MsgBoxResult
                            Answer = MsgBox("The 'Object Visibility' settings are currently specifying that origin and user work planes should be invisible in assembly context. Do you want to change this to allow the work geometry to be visible?", MsgBoxStyle.YesNo, "WorkplaneVisibility")
                            ' With Yes the saved values become True, so the restore at the end
                            ' keeps both switches on.
                            If Answer = MsgBoxResult.Yes Then
                                origOriginPlanesVis = True
                                origUserPlanesVis = True
                            End If
                        End If
                    End If


                    ' The edited occurrence gives proxies of the part's planes, and those proxies
                    ' carry the in-assembly visibility.
                    oOccurrence = oAsmDoc.ComponentDefinition.ActiveOccurrence

                    For Each oWorkPlane In oWorkPlanes
                        Call oOccurrence.CreateGeometryProxy(oWorkPlane, oWorkPlaneProxy)
                        oPlanesDict.Add(oWorkPlaneProxy, oWorkPlaneProxy.Visible)
                        If Visible = True Then
                            oWorkPlaneProxy.Visible = True
                        End If
                    Next

                End If

            Else
                ' Outside assembly editing the part's planes are recorded and changed directly.
                For Each oWorkPlane In oWorkPlanes
                    oPlanesDict.Add(oWorkPlane, oWorkPlane.Visible)
                    If Visible = True Then
                        oWorkPlane.Visible = True
                    End If
                Next
            End If

            Call CommonInventor.PerformanceFinish(oTransaction, ThisApplication)

            oView.Update()

            If Visible = True Then
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                ThisApplication.SilentOperation = False

                Do
                    Dim prompt As String = ""
                    ' The prompt wording tells the user whether Esc applies to all planes (no
                    ' picks yet) or only to the picked ones.
                    If numSelected = 0 Then
                        prompt = "Select work planes to make " & word & ". (" & numSelected & " selected) - or Hit ESC to apply to all."
                        ThisApplication.StatusBarText = prompt
                        ' The work plane filter limits what Pick can return; Esc returns Nothing
                        ' and ends the loop.
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPlaneFilter, prompt)
                    Else
                        prompt = "Select work planes to make " & word & ". (" & numSelected & " selected) - or hit ESC to apply."
                        ThisApplication.StatusBarText = prompt
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkPlaneFilter, prompt)
                    End If

                    If oSelected Is Nothing Then
                        ' The user hit Esc
                        Exit Do
                    End If

                    Dim oPlane As WorkPlane = Nothing

                    ' Fails, and is not counted, when the pick is not a WorkPlane or is already in
                    ' oVisibleDict, because Add throws on a duplicate key.
                    Try
                        oPlane = oSelected
                        oVisibleDict.Add(oPlane, 1)
                        ' Hidden for now while picking; the final pass sets it to visible.
                        oPlane.Visible = False
                        numSelected = numSelected + 1
                    Catch
                        MsgBox("Please select a plane!", , "Work Feature Visibility")
                        Continue Do
                    End Try

                    oView.Update()

                    oSelected = Nothing
                Loop

            End If

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            ' Second bracket, around the final pass and the restore of the Object Visibility
            ' switches.
            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "WorkplaneVisibility", True)

            'set all planes to their original visibility
            If numSelected = 0 OrElse Visible = False Then
                ' No picks, or hiding: every recorded plane simply takes the requested state.
                For Each oWorkPlane In oPlanesDict.Keys
                    oWorkPlane.Visible = Visible
                Next
            Else
                ' Example: planes P1 shown, P2 and P3 hidden on entry, user picks P2. P2 ends
                ' visible, P1 is restored to shown and P3 to hidden.
                Dim kvp As KeyValuePair(Of Object, Boolean)
                For Each kvp In oPlanesDict
                    oWorkPlane = kvp.Key
                    If oVisibleDict.ContainsKey(oWorkPlane) Then
                        oWorkPlane.Visible = Visible
                    Else
                        oWorkPlane.Visible = kvp.Value
                    End If
                Next
            End If

            ' Switches are written back only on the show path, where they were changed, and still
            ' inside the second bracket.
            If isDrawingMode = True Then
                If Visible = True Then
                    oAsmDoc.ObjectVisibility.OriginWorkPlanes = origOriginPlanesVis
                    oAsmDoc.ObjectVisibility.UserWorkPlanes = origUserPlanesVis
                End If
            End If

            Call CommonInventor.PerformanceFinish(oTransaction, ThisApplication)


        Catch ex As System.Exception
            ' Unlocks the UI before the message so the user can dismiss it.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            MsgBox("Work plane visibility could not be changed: " & ex.Message, MsgBoxStyle.Exclamation, "WorkplaneVisibility")
        Finally
            oView.Update()

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            ' Closes a transaction left open by a failure partway through a bracket; an error
            ' here, such as a Nothing CurrentTransaction, is ignored.
            Try
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
            End Try
        End Try
    End Sub

End Class
