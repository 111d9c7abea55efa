' Lets the user pick work points of the part being edited and set their visibility, or apply it to
' all points when none are picked. The shared method records each work point's visibility. When
' they are being made visible, it shows them all and runs a pick loop that hides each picked point
' as feedback. It then gives the picked points the requested state and returns the rest to their
' recorded state. Making them invisible skips picking and hides them all. During in-place assembly
' editing it uses proxies of the active occurrence, and it may switch on the assembly's Object
' Visibility settings for work points, restoring or keeping them afterwards.
Imports Fenravia.Common.InventorUtils

Class WorkpointVisibilityCommand

    Public Shared Sub WorkPointVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim bSelectingWorkPoint As Boolean = True

        Dim TempTransaction As Inventor.Transaction = Nothing
        Dim oActiveView As Inventor.View = ThisApplication.ActiveView
        Dim IsAssDoc As Boolean = False

        ' The Performance transaction calls below run only when this flag is False. As it is set
        ' here they are skipped, so the visibility changes run without those transactions.
        Dim DebugTestNotUsingProxyAtAll As Boolean = True
        Dim colWorkPoints As New Dictionary(Of Object, Boolean)
        Dim oAsmDoc As Inventor.AssemblyDocument = Nothing
        Dim WorkPointsOriginWP As Boolean = False
        Dim WorkPointsUserWP As Boolean = False
        ' This is set once the Object Visibility values have been read, so the Catch writes them
        ' back only in that case.
        Dim bObjectVisibilitySaved As Boolean = False
        Try
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oPickedEntity As Object = Nothing
            Dim colPickedWorkPoints As New Dictionary(Of Object, Byte)
            Dim CountWorkPoints As Integer = 0
            Dim StrVisibility As String = ""
            If Visible Then StrVisibility = "visible" Else StrVisibility = "invisible"

            Dim oDoc As Inventor.Document = Nothing
            oDoc = ThisApplication.ActiveEditDocument
            If Not oDoc Is ThisApplication.ActiveDocument Then IsAssDoc = True

            If Not DebugTestNotUsingProxyAtAll Then
                TempTransaction = PerformanceStart(oDoc, ThisApplication, "WorkPointVisibility", True)
            End If
            Dim oCompDef As Inventor.PartComponentDefinition = oDoc.ComponentDefinition

            Dim oWorkPoint As Inventor.WorkPoint = Nothing
            Dim oWorkPoints As Inventor.WorkPoints = oCompDef.WorkPoints

            Dim oOcc As Inventor.ComponentOccurrence = Nothing


            Dim oWorkPointProxy As Inventor.WorkPointProxy = Nothing

            If IsAssDoc Then

                If IsAssDoc = True Then
                    oAsmDoc = CType(ThisApplication.ActiveDocument, Inventor.AssemblyDocument)
                    If Visible Then
                        ' Both settings are switched on so work points can be displayed in
                        ' assembly context, and their earlier values are kept for restoring at the
                        ' end.
                        WorkPointsOriginWP = oAsmDoc.ObjectVisibility.OriginWorkPoints
                        oAsmDoc.ObjectVisibility.OriginWorkPoints = True
                        WorkPointsUserWP = oAsmDoc.ObjectVisibility.UserWorkPoints
                        bObjectVisibilitySaved = True
                        oAsmDoc.ObjectVisibility.UserWorkPoints = True
                        If WorkPointsOriginWP = False OrElse WorkPointsUserWP = False Then 'If they were both true, they are true now, so we wouldn't have to ask. If they were false, they are true now.
                            ' Answering Yes overwrites the saved values with True, so the settings
                            ' stay on when they are restored. Answering No puts back what was
                            ' there before.
                            If MsgBox("The 'Object Visibility' settings are currently specifying that origin and user work points should be invisible in assembly context. Do you want to change this to allow the work geometry to be visible?", MsgBoxStyle.YesNo, "Workpoint Visbility") = MsgBoxResult.Yes Then
                                WorkPointsOriginWP = True
                                WorkPointsUserWP = True
                            End If
                        End If
                    End If

                    oOcc = oAsmDoc.ComponentDefinition.ActiveOccurrence
                    For Each oWorkPoint In oWorkPoints

                        ' Each native work point becomes a proxy in the active occurrence and is
                        ' stored as a key with its starting visibility.
                        oOcc.CreateGeometryProxy(oWorkPoint, oWorkPointProxy)
                        colWorkPoints.Add(oWorkPointProxy, oWorkPointProxy.Visible)
                        If Visible = True Then oWorkPointProxy.Visible = True
                    Next
                End If
            Else
                For Each oWorkPoint In oWorkPoints
                    colWorkPoints.Add(oWorkPoint, oWorkPoint.Visible)
                    If Visible = True Then oWorkPoint.Visible = True
                Next
            End If
            If Not DebugTestNotUsingProxyAtAll Then
                PerformanceFinish(TempTransaction, ThisApplication)
            End If
            oActiveView.Update()
            ' Picking happens only when making points visible. With Visible False, CountWorkPoints
            ' stays 0 and every point is hidden.
            If Visible = True Then
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                ThisApplication.SilentOperation = False

                Do While bSelectingWorkPoint = True
                    Dim tempStr2 As String = ""
                    If CountWorkPoints = 0 Then
                        tempStr2 = "Select work points to make " & StrVisibility & ". (" & CountWorkPoints & " selected) - or Hit ESC to apply to all."
                        ThisApplication.StatusBarText = tempStr2
                        oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kWorkPointFilter, tempStr2)
                    Else
                        tempStr2 = "Select work points to make " & StrVisibility & ". (" & CountWorkPoints & " selected) - or hit ESC to apply."
                        ThisApplication.StatusBarText = tempStr2
                        oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kWorkPointFilter, tempStr2)
                    End If

                    If oPickedEntity Is Nothing Then
                        bSelectingWorkPoint = False
                    Else
                        Dim oCurrentWorkPoint As Inventor.WorkPoint = Nothing
                        Try
                            oCurrentWorkPoint = CType(oPickedEntity, Inventor.WorkPoint)
                            ' Picking a point that was already chosen makes Add throw, so it shows
                            ' the message and is not counted again.
                            colPickedWorkPoints.Add(oCurrentWorkPoint, 1)
                            oCurrentWorkPoint.Visible = False
                            CountWorkPoints = CountWorkPoints + 1
                        Catch
                            MsgBox("Please select a work point!", MsgBoxStyle.OkOnly, "Work Feature Visibility")
                            Continue Do
                        Finally
                            oActiveView.Update()
                            oPickedEntity = Nothing
                        End Try
                    End If

                Loop
            End If
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            If Not DebugTestNotUsingProxyAtAll Then
                TempTransaction = PerformanceStart(oDoc, ThisApplication, "WorkPointVisibility", True)
            End If
            ' Example: with five points, two picked and Visible True, those two are shown and the
            ' other three return to their recorded state, which undoes the show-all step.
            If CountWorkPoints = 0 OrElse Visible = False Then
                For Each key In colWorkPoints.Keys
                    oWorkPoint = CType(key, Inventor.WorkPoint)
                    oWorkPoint.Visible = Visible
                Next
            Else
                For Each WorkPointPair As KeyValuePair(Of Object, Boolean) In colWorkPoints
                    oWorkPoint = CType(WorkPointPair.Key, Inventor.WorkPoint)
                    If colPickedWorkPoints.ContainsKey(oWorkPoint) Then
                        oWorkPoint.Visible = Visible
                    Else
                        oWorkPoint.Visible = WorkPointPair.Value
                    End If
                Next
            End If
            If IsAssDoc Then
                If Visible Then
                    ' Writes back the saved Object Visibility values, which are both True if the
                    ' user answered Yes.
                    oAsmDoc.ObjectVisibility.OriginWorkPoints = WorkPointsOriginWP
                    oAsmDoc.ObjectVisibility.UserWorkPoints = WorkPointsUserWP
                End If
            End If
            If Not DebugTestNotUsingProxyAtAll Then
                PerformanceFinish(TempTransaction, ThisApplication)
            End If

        Catch ex As Exception
            ' Work points and Object Visibility settings go back to their recorded state.
            Try
                ' Restoring runs inside its own Try, so a second failure still lets the message
                ' below appear. Object Visibility is written back only if it had been read.
                For Each WorkPointPair As KeyValuePair(Of Object, Boolean) In colWorkPoints
                    CType(WorkPointPair.Key, Inventor.WorkPoint).Visible = WorkPointPair.Value
                Next
                If bObjectVisibilitySaved Then
                    oAsmDoc.ObjectVisibility.OriginWorkPoints = WorkPointsOriginWP
                    oAsmDoc.ObjectVisibility.UserWorkPoints = WorkPointsUserWP
                End If
            Catch
            End Try
            MsgBox("Work point visibility could not be changed: " & ex.Message, MsgBoxStyle.OkOnly, "Work Feature Visibility")

        Finally
            oActiveView.Update()
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False

            Try
                ' Ends whatever transaction is still current; any error, such as none being
                ' current, is ignored.
                ThisApplication.TransactionManager.CurrentTransaction.End()

            Catch

            End Try

        End Try
    End Sub
End Class
