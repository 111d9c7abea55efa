' Lets the user pick solid bodies of the part being edited and set them visible or invisible, or
' apply the choice to every body when nothing is picked. The shared method first records each
' body's current visibility in a dictionary, and shows every body when they are being made
' visible. It then runs a pick loop in which each picked body is hidden at once as feedback and
' remembered. A second transaction then gives picked bodies the requested state and puts unpicked
' ones back to their recorded state. During in-place editing inside an assembly, the bodies are
' handled through proxies of the active occurrence.
Imports Fenravia.Common.InventorUtils

Class SolidBodiesVisibilityCommand
    ''' <summary>
    ''' Visible is the state the picked bodies end with; ThisApplication supplies the active view,
    ''' the edit document and picking.
    ''' </summary>
    Public Shared Sub SolidBodyVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim bSelectingBody As Boolean = True

        Dim TempTransaction As Inventor.Transaction = Nothing
        Dim oActiveView As Inventor.View = ThisApplication.ActiveView
        Dim IsAssDoc As Boolean = False

        Try
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oPickedEntity As Object = Nothing
            Dim colPickedBodies As New Dictionary(Of Object, Byte)
            Dim CountBodies As Integer = 0
            Dim StrVisibility As String = ""
            If Visible Then StrVisibility = "visible" Else StrVisibility = "invisible"

            Dim oDoc As Inventor.Document = Nothing
            oDoc = ThisApplication.ActiveEditDocument
            ' The edit document differs from the active document when a part is edited in place in
            ' an assembly, and that case is treated as assembly context. oDoc is converted to a
            ' part definition below, so a non-part edit document ends in the Catch.
            If Not oDoc Is ThisApplication.ActiveDocument Then IsAssDoc = True

            TempTransaction = PerformanceStart(oDoc, ThisApplication, "SolidBodiesVisibility", True)
            Dim oCompDef As Inventor.PartComponentDefinition = oDoc.ComponentDefinition
            Dim colSolidBodies As New Dictionary(Of Object, Boolean)

            Dim oSolidBody As Inventor.SurfaceBody = Nothing
            Dim oSolidBodies As Inventor.SurfaceBodies = oCompDef.SurfaceBodies

            Dim oOcc As Inventor.ComponentOccurrence = Nothing

            Dim oSolidBodyProxy As Inventor.SurfaceBodyProxy = Nothing

            If IsAssDoc Then
                If IsAssDoc = True Then
                    ' Proxies are created in the active occurrence so the keys refer to the bodies
                    ' as seen in the assembly, and each proxy's starting visibility is stored as
                    ' the dictionary value.
                    oOcc = CType(ThisApplication.ActiveDocument, Inventor.AssemblyDocument).ComponentDefinition.ActiveOccurrence
                    For Each oSolidBody In oSolidBodies
                        oOcc.CreateGeometryProxy(oSolidBody, oSolidBodyProxy)
                        colSolidBodies.Add(oSolidBodyProxy, oSolidBodyProxy.Visible)
                        ' When bodies are being made visible, all of them are shown first so
                        ' hidden ones can be picked; the recorded value still keeps the earlier
                        ' state.
                        If Visible = True Then oSolidBodyProxy.Visible = True
                    Next
                End If
            Else
                For Each oSolidBody In oSolidBodies
                    colSolidBodies.Add(oSolidBody, oSolidBody.Visible)
                    If Visible = True Then oSolidBody.Visible = True
                Next
            End If

            ' The first transaction is closed and the UI re-enabled before picking, because Pick
            ' needs user interaction.
            PerformanceFinish(TempTransaction, ThisApplication)

            oActiveView.Update()
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False

            ' The loop ends when Pick returns Nothing, as on Esc. Each picked body is hidden and
            ' counted, so after two picks the prompt reads "(2 selected)".
            Do While bSelectingBody = True
                Dim tempStr2 As String = ""
                If CountBodies = 0 Then
                    tempStr2 = "Select solid bodies to make " & StrVisibility & ". (" & CountBodies & " selected) - or Hit ESC to apply to all."
                    ThisApplication.StatusBarText = tempStr2
                    oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kPartBodyFilter, tempStr2)
                Else
                    tempStr2 = "Select solid bodies to make " & StrVisibility & ". (" & CountBodies & " selected) - or hit ESC to apply."
                    ThisApplication.StatusBarText = tempStr2
                    oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kPartBodyFilter, tempStr2)
                End If

                If oPickedEntity Is Nothing Then
                    bSelectingBody = False
                Else
                    Try
                        Dim oCurrentSolidBody As Inventor.SurfaceBody = Nothing
                        oCurrentSolidBody = CType(oPickedEntity, Inventor.SurfaceBody)
                        ' Adding a body that is already in the dictionary throws, so picking the
                        ' same body twice lands in the Catch, shows the message and is not counted
                        ' again.
                        colPickedBodies.Add(oCurrentSolidBody, 1)
                        oCurrentSolidBody.Visible = False
                        CountBodies = CountBodies + 1
                    Catch
                        MsgBox("Please select a solid body!", MsgBoxStyle.OkOnly, "Visibility")
                        ' Continue Do still runs the Finally, so the view is refreshed and the
                        ' pick cleared before the next prompt.
                        Continue Do
                    Finally
                        oActiveView.Update()
                        oPickedEntity = Nothing
                    End Try
                End If

            Loop

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            TempTransaction = PerformanceStart(oDoc, ThisApplication, "SolidBodiesVisibility", True)
            ' With no picks, every recorded body gets the requested state. Otherwise, with three
            ' bodies, one picked and Visible False, the picked one ends hidden and the other two
            ' return to their recorded visibility.
            If CountBodies = 0 Then
                For Each key In colSolidBodies.Keys
                    oSolidBody = CType(key, Inventor.SurfaceBody)
                    oSolidBody.Visible = Visible
                Next
            Else
                For Each SolidBodyPair As KeyValuePair(Of Object, Boolean) In colSolidBodies
                    oSolidBody = CType(SolidBodyPair.Key, Inventor.SurfaceBody)
                    If colPickedBodies.ContainsKey(oSolidBody) Then
                        oSolidBody.Visible = Visible
                    Else
                        oSolidBody.Visible = SolidBodyPair.Value
                    End If
                Next
            End If
            PerformanceFinish(TempTransaction, ThisApplication)

        Catch ex As Exception
            Try
                ' Any transaction still open is aborted so that partial changes are undone; a
                ' failure to abort is ignored.
                ThisApplication.TransactionManager.CurrentTransaction.Abort()
            Catch
            End Try
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Visibility")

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
