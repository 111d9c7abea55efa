' Lets the user choose work surfaces of the part being edited and set their visibility. The shared
' method records each work surface's visibility. When they are being made visible, it shows them
' all and runs a face-pick loop, hiding the surface that owns each picked face as feedback and
' remembering it. Making them invisible skips picking and hides every work surface. A final
' transaction applies the requested state to the picked surfaces, or to all of them when none were
' picked, and restores the others to their recorded state. In-place edits within an assembly work
' on proxies created in the active occurrence.
Imports Fenravia.Common.InventorUtils

Class SurfacesVisibilityCommand
    Public Shared Sub SurfacesVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim bSelectingSurface As Boolean = True

        Dim TempTransaction As Inventor.Transaction = Nothing
        Dim oActiveView As Inventor.View = ThisApplication.ActiveView
        Dim IsAssDoc As Boolean = False

        Try
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oPickedEntity As Object = Nothing
            Dim colPickedSurfaces As New Dictionary(Of Object, Byte)
            Dim CountSurface As Integer = 0
            Dim StrVisibility As String = ""
            If Visible Then StrVisibility = "visible" Else StrVisibility = "invisible"

            Dim oDoc As Inventor.Document = Nothing
            oDoc = ThisApplication.ActiveEditDocument
            ' A different active edit document means in-place editing in an assembly, which
            ' switches the command to proxy handling.
            If Not oDoc Is ThisApplication.ActiveDocument Then IsAssDoc = True

            TempTransaction = PerformanceStart(oDoc, ThisApplication, "SurfacesVisibility", True)
            Dim oCompDef As Inventor.PartComponentDefinition = oDoc.ComponentDefinition
            Dim colWorkSurfaces As New Dictionary(Of Object, Boolean)

            Dim oWorkSurface As Inventor.WorkSurface = Nothing
            Dim oWorkSurfaces As Inventor.WorkSurfaces = oCompDef.WorkSurfaces
            Dim oOcc As Inventor.ComponentOccurrence = Nothing
            Dim oWorkSurfaceProxy As Inventor.WorkSurfaceProxy = Nothing

            If IsAssDoc Then
                If IsAssDoc = True Then
                    oOcc = CType(ThisApplication.ActiveDocument, Inventor.AssemblyDocument).ComponentDefinition.ActiveOccurrence
                    For Each oWorkSurface In oWorkSurfaces
                        ' Each native work surface is wrapped in a proxy of the active occurrence;
                        ' the proxy becomes the dictionary key and its starting visibility the
                        ' value.
                        oOcc.CreateGeometryProxy(oWorkSurface, oWorkSurfaceProxy)
                        colWorkSurfaces.Add(oWorkSurfaceProxy, oWorkSurfaceProxy.Visible)
                        If Visible = True Then oWorkSurfaceProxy.Visible = True
                    Next
                End If
            Else
                For Each oWorkSurface In oWorkSurfaces
                    colWorkSurfaces.Add(oWorkSurface, oWorkSurface.Visible)
                    ' All surfaces are shown first only when making them visible, so hidden ones
                    ' become pickable; the dictionary still holds their earlier state.
                    If Visible = True Then oWorkSurface.Visible = True
                Next
            End If


            PerformanceFinish(TempTransaction, ThisApplication)

            oActiveView.Update()
            ' The pick loop runs only when Visible is True. When it is False, CountSurface stays 0
            ' and the code goes straight to hiding every surface.
            If Visible = True Then
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                ThisApplication.SilentOperation = False

                Do While bSelectingSurface = True
                    Dim tempStr2 As String = ""
                    If CountSurface = 0 Then
                        tempStr2 = "Select surfaces to make " & StrVisibility & ". (" & CountSurface & " selected) - or Hit ESC to apply to all."
                        ThisApplication.StatusBarText = tempStr2
                        ' The filter picks part faces, and the owning work surface is reached
                        ' through the parent of the face's surface body.
                        oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kPartFaceFilter, tempStr2)
                    Else
                        tempStr2 = "Select surfaces to make " & StrVisibility & ". (" & CountSurface & " selected) - or hit ESC to apply."
                        ThisApplication.StatusBarText = tempStr2
                        oPickedEntity = ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kPartFaceFilter, tempStr2)
                    End If

                    If oPickedEntity Is Nothing Then
                        bSelectingSurface = False
                    Else
                        Try
                            Dim oCurrentSurface As Inventor.WorkSurface = Nothing
                            Dim oCurrentSurfaceProxy As Inventor.WorkSurfaceProxy = Nothing
                            If IsAssDoc = True Then
                                Try
                                    ' In assembly context the pick is a face proxy. Its native
                                    ' face leads to the native work surface, and a proxy is made
                                    ' for it. That proxy is then replaced by the matching proxy
                                    ' already in the dictionary, so the later ContainsKey lookup
                                    ' finds the same object.
                                    oCurrentSurface = CType(CType(oPickedEntity, Inventor.FaceProxy).NativeObject.SurfaceBody.Parent, Inventor.WorkSurface)
                                    oOcc.CreateGeometryProxy(oCurrentSurface, oCurrentSurfaceProxy)
                                    For Each key In colWorkSurfaces.Keys
                                        If CType(key, Inventor.WorkSurfaceProxy).NativeObject Is oCurrentSurface Then oCurrentSurfaceProxy = CType(key, Inventor.WorkSurfaceProxy)
                                    Next
                                    ' A face of a surface that was already picked makes Add throw,
                                    ' so that pick shows the message and is not counted twice.
                                    colPickedSurfaces.Add(oCurrentSurfaceProxy, 1)
                                    oCurrentSurfaceProxy.Visible = False
                                    CountSurface = CountSurface + 1
                                Catch
                                    MsgBox("Please select a face belonging to a surface!", MsgBoxStyle.OkOnly, "Visibility")
                                    ' The inner Finally refreshes the view and clears the pick.
                                    ' The outer Catch and Finally cover failures outside the inner
                                    ' Try blocks.
                                    Continue Do
                                Finally
                                    oActiveView.Update()
                                    oPickedEntity = Nothing
                                End Try
                            Else
                                Try
                                    ' A face whose body's parent is not a WorkSurface fails the
                                    ' conversion and brings up the message.
                                    oCurrentSurface = CType(CType(oPickedEntity, Inventor.Face).SurfaceBody.Parent, Inventor.WorkSurface)
                                    colPickedSurfaces.Add(oCurrentSurface, 1)
                                    oCurrentSurface.Visible = False
                                    CountSurface = CountSurface + 1
                                Catch
                                    MsgBox("Please select a face belonging to a surface!", MsgBoxStyle.OkOnly, "Visibility")
                                    Continue Do
                                Finally
                                    oActiveView.Update()
                                    oPickedEntity = Nothing
                                End Try
                            End If

                        Catch
                            MsgBox("Please select a face belonging to a surface!", MsgBoxStyle.OkOnly, "Visibility")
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

            TempTransaction = PerformanceStart(oDoc, ThisApplication, "SurfacesVisibility", True)
            ' Example: with Visible True, four surfaces and one picked, the picked one is shown
            ' and the other three get their recorded visibility, which undoes the show-all step
            ' above. With Visible False, every surface is hidden.
            If CountSurface = 0 OrElse Visible = False Then
                For Each key In colWorkSurfaces.Keys
                    oWorkSurface = CType(key, Inventor.WorkSurface)
                    oWorkSurface.Visible = Visible
                Next
            Else
                For Each WorkSurfacePair As KeyValuePair(Of Object, Boolean) In colWorkSurfaces
                    oWorkSurface = CType(WorkSurfacePair.Key, Inventor.WorkSurface)
                    If colPickedSurfaces.ContainsKey(oWorkSurface) Then
                        oWorkSurface.Visible = Visible
                    Else
                        oWorkSurface.Visible = WorkSurfacePair.Value
                    End If
                Next
            End If

            PerformanceFinish(TempTransaction, ThisApplication)

        Catch ex As Exception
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
