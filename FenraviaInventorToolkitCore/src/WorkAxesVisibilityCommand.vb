' Shows or hides a part's work axes, either in the part itself or through proxies of the
' occurrence edited inside an assembly. Hiding turns every axis off at once. Showing turns every
' axis on, then lets the user pick axes until Esc. Picked axes end up visible, the others get
' their entry visibility back, and with no picks all stay on. Two CommonInventor.PerformanceStart
' and PerformanceFinish brackets wrap the bulk changes before and after the pick loop.
Imports Inventor
Imports Fenravia.Common.InventorUtils
Imports System.Runtime.InteropServices


Friend Class WorkAxesVisibilityCommand

    ''' <summary>
    ''' Visible chooses between the show path with picking and the hide-all path; the active edit
    ''' document must yield a PartComponentDefinition or the Catch reports the error.
    ''' </summary>
    Public Shared Sub WorkAxesVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim oTransaction As Transaction = Nothing

        Dim oView As Inventor.View = ThisApplication.ActiveView

        Dim isDrawingMode As Boolean = False

        Try
            ' Locked during bulk edits, unlocked for picking, and unlocked again in Finally
            ' whatever happens.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oSelected As Object = Nothing
            ' Holds the axes picked by the user; the byte is not read later, only whether the key
            ' exists.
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

            ' Wraps recording and, when showing, switching on every axis; it is finished before
            ' the pick loop begins.
            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "WorkAxesVisibility", True)

            Dim oCompDef As PartComponentDefinition
            oCompDef = oDoc.ComponentDefinition

            ' Maps each axis, or its proxy, to its visibility on entry; typed as Object so part
            ' axes and proxies share one map.
            Dim oAxesDict As New System.Collections.Generic.Dictionary(Of System.Object, System.Boolean)
            Dim oWorkAxis As WorkAxis = Nothing
            Dim oWorkAxes As WorkAxes = oCompDef.WorkAxes

            Dim oAsmDoc As AssemblyDocument = Nothing
            Dim oOccurrence As ComponentOccurrence = Nothing
            Dim oWorkAxisProxy As WorkAxisProxy = Nothing
            Dim origUserAxesVis As Boolean = False
            Dim origOriginAxesVis As Boolean = False
            If isDrawingMode = True Then

                If isDrawingMode = True Then
                    oAsmDoc = CType(ThisApplication.ActiveDocument, AssemblyDocument)

                    ' Forces the assembly's origin and user work axis switches on so proxies can
                    ' show while picking; the saved values are restored at the end.
                    If Visible Then
                        origOriginAxesVis = oAsmDoc.ObjectVisibility.OriginWorkAxes
                        oAsmDoc.ObjectVisibility.OriginWorkAxes = True

                        origUserAxesVis = oAsmDoc.ObjectVisibility.UserWorkAxes
                        oAsmDoc.ObjectVisibility.UserWorkAxes = True

                        If origOriginAxesVis = False OrElse origUserAxesVis = False Then
                            Dim Answer As MsgBoxResult
                            Answer = MsgBox("The 'Object Visibility' settings are currently specifying that origin and user work axes should be invisible in assembly context. Do you want to change this to allow the work geometry to be visible?", MsgBoxStyle.YesNo, "WorkAxesVisibility")
                            ' A Yes replaces the saved values with True, so the restore keeps both
                            ' switches on.
                            If Answer = MsgBoxResult.Yes Then
                                origOriginAxesVis = True
                                origUserAxesVis = True
                            End If
                        End If
                    End If


                    oOccurrence = oAsmDoc.ComponentDefinition.ActiveOccurrence

                    For Each oWorkAxis In oWorkAxes
                        ' The proxy places the part axis in the edited occurrence's context, and
                        ' it is the proxy whose visibility is stored and changed.
                        Call oOccurrence.CreateGeometryProxy(oWorkAxis, oWorkAxisProxy)
                        oAxesDict.Add(oWorkAxisProxy, oWorkAxisProxy.Visible)
                        If Visible = True Then
                            oWorkAxisProxy.Visible = True
                        End If
                    Next

                End If

            Else
                ' Without an assembly context the part's own axes are recorded and switched
                ' directly.
                For Each oWorkAxis In oWorkAxes
                    oAxesDict.Add(oWorkAxis, oWorkAxis.Visible)
                    If Visible = True Then
                        oWorkAxis.Visible = True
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
                    ' Before any pick, Esc means show all; after one, Esc applies only to the
                    ' picks, and the prompt says so.
                    If numSelected = 0 Then
                        prompt = "Select work axes to make " & word & ". (" & numSelected & " selected) - or Hit ESC to apply to all."
                        ThisApplication.StatusBarText = prompt
                        ' The work axis filter limits what Pick can return; Esc returns Nothing.
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkAxisFilter, prompt)
                    Else
                        prompt = "Select work axes to make " & word & ". (" & numSelected & " selected) - or hit ESC to apply."
                        ThisApplication.StatusBarText = prompt
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kWorkAxisFilter, prompt)
                    End If

                    If oSelected Is Nothing Then
                        ' The user hit Esc
                        Exit Do
                    End If

                    Dim oAxis As WorkAxis = Nothing

                    ' A pick that will not convert to WorkAxis, or is already in oVisibleDict,
                    ' throws in this block and is not counted.
                    Try
                        oAxis = oSelected
                        oVisibleDict.Add(oAxis, 1)
                        ' A picked axis is hidden while picking and set to visible in the final
                        ' pass.
                        oAxis.Visible = False
                        numSelected = numSelected + 1

                    Catch
                        MsgBox("Please select a work axis!", , "Work Feature Visibility")
                        Continue Do
                    End Try

                    oView.Update()

                    oSelected = Nothing
                Loop

            End If

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            ' Second bracket, around the final visibility pass and the Object Visibility restore.
            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "WorkAxesVisibility", True)

            'set all axes to their original visibility
            If numSelected = 0 OrElse Visible = False Then
                ' No picks, or the hide path: every recorded axis simply takes the requested
                ' state.
                For Each oWorkAxis In oAxesDict.Keys
                    oWorkAxis.Visible = Visible
                Next
            Else
                ' Example: axes X shown, Y and Z hidden on entry, user picks Z. Z ends visible, X
                ' returns to shown and Y stays hidden.
                Dim kvp As System.Collections.Generic.KeyValuePair(Of Object, Boolean)
                For Each kvp In oAxesDict
                    oWorkAxis = kvp.Key
                    If oVisibleDict.ContainsKey(oWorkAxis) Then
                        oWorkAxis.Visible = Visible
                    Else
                        oWorkAxis.Visible = kvp.Value
                    End If
                Next
            End If
            ' The restore happens before PerformanceFinish, so it falls inside the second bracket.
            If isDrawingMode = True Then
                If Visible = True Then
                    oAsmDoc.ObjectVisibility.OriginWorkAxes = origOriginAxesVis
                    oAsmDoc.ObjectVisibility.UserWorkAxes = origUserAxesVis
                End If
            End If

            Call CommonInventor.PerformanceFinish(oTransaction, ThisApplication)


        Catch ex As Exception
            ' The UI is released before the message box so the user can close it.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            MsgBox("The command could not be completed: " & ex.Message, MsgBoxStyle.Exclamation, "WorkAxesVisibility")
        Finally
            oView.Update()

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            ' Ends whatever transaction remains open after a failure; any error, such as a Nothing
            ' CurrentTransaction, is swallowed.
            Try
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
            End Try
        End Try
    End Sub

End Class
