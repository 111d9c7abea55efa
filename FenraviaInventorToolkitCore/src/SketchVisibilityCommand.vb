' Shows or hides a part's 2D and 3D sketches, either directly in the part or through proxies of
' the occurrence being edited inside an assembly. When hiding, every sketch is turned off. When
' showing, every sketch is first turned on and the user picks sketches one at a time until Esc.
' The picked sketches then end up visible and the rest return to the visibility recorded at the
' start; if nothing was picked, all stay visible. The bulk changes sit between
' CommonInventor.PerformanceStart and PerformanceFinish calls, with user interaction locked around
' them.
Imports Inventor
Imports Fenravia.Common.InventorUtils
Imports System.Runtime.InteropServices


Friend Class SketchVisibilityCommand

    ''' <summary>
    ''' The active edit document's ComponentDefinition is used as a PartComponentDefinition, so a
    ''' part is expected there; any failure ends in the Catch below.
    ''' </summary>
    Public Shared Sub SketchesVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        Dim oTransaction As Transaction = Nothing

        ' Taken before the Try so that Finally can still refresh the view when the body fails.
        Dim oView As Inventor.View = ThisApplication.ActiveView

        Dim isDrawingMode As Boolean = False

        Try
            ' Interaction and prompts stay off during the bulk changes; they are released only for
            ' the pick loop and again in Finally.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim oSelected As Object = Nothing
            ' Keys are the sketches the user picked; the byte is 2 for planar and 3 for 3D, but
            ' the final pass only checks ContainsKey.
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

            ' First bracket, around recording each sketch and, when showing, turning all of them
            ' on; it closes before picking so the user sees the result.
            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "SketchVisibility", True)

            Dim oCompDef As PartComponentDefinition
            oCompDef = oDoc.ComponentDefinition

            ' Each sketch, or its proxy, paired with its visibility on entry; unpicked sketches
            ' get these values back at the end.
            Dim oSketchPlanarDict As New System.Collections.Generic.Dictionary(Of Inventor.PlanarSketch, System.Boolean)
            Dim oSketchPlanar As PlanarSketch = Nothing
            Dim oPlanarSketches As PlanarSketches = oCompDef.Sketches

            Dim oSketch3DDict As New System.Collections.Generic.Dictionary(Of Inventor.Sketch3D, System.Boolean)
            Dim oSketch3D As Sketch3D = Nothing
            Dim oSketches3D As Sketches3D = oCompDef.Sketches3D

            Dim oAsmDoc As AssemblyDocument = Nothing
            Dim oOccurrence As ComponentOccurrence = Nothing
            Dim oSketchPlanarProxy As PlanarSketchProxy = Nothing
            Dim oSketch3DProxy As Sketch3DProxy = Nothing
            Dim origSketches3DVis As Boolean = False
            Dim origSketchesVis As Boolean = False
            If isDrawingMode = True Then

                If isDrawingMode = True Then
                    oAsmDoc = CType(ThisApplication.ActiveDocument, AssemblyDocument)

                    ' Assembly-wide Object Visibility switches are forced on so the sketch proxies
                    ' can appear while picking; the saved values are written back near the end.
                    If Visible Then
                        origSketches3DVis = oAsmDoc.ObjectVisibility.Sketches3D
                        oAsmDoc.ObjectVisibility.Sketches3D = True

                        origSketchesVis = oAsmDoc.ObjectVisibility.Sketches
                        oAsmDoc.ObjectVisibility.Sketches = True

                        If origSketches3DVis = False OrElse origSketchesVis = False Then
                            Dim Answer As MsgBoxResult
                            Answer = MsgBox("The 'Object Visibility' settings are currently specifying that 2D or 3D sketches should be invisible in assembly context. Do you want to change this to allow the sketches to be visible?", MsgBoxStyle.YesNo, "SketchVisibility")
                            ' Yes overwrites the saved values, so the later restore leaves both
                            ' switches on; No restores the old settings.
                            If Answer = MsgBoxResult.Yes Then
                                origSketches3DVis = True
                                origSketchesVis = True
                            End If
                        End If
                    End If


                    ' Proxies present the part's sketches in the context of the edited occurrence,
                    ' so visibility is read and set in the assembly, not in the part.
                    oOccurrence = oAsmDoc.ComponentDefinition.ActiveOccurrence

                    For Each oSketchPlanar In oPlanarSketches
                        Call oOccurrence.CreateGeometryProxy(oSketchPlanar, oSketchPlanarProxy)
                        ' The proxy becomes the key, so the final pass changes the in-assembly
                        ' visibility.
                        oSketchPlanarDict.Add(oSketchPlanarProxy, oSketchPlanarProxy.Visible)
                        If Visible = True Then
                            oSketchPlanarProxy.Visible = True
                        End If
                    Next

                    For Each oSketch3D In oSketches3D
                        Call oOccurrence.CreateGeometryProxy(oSketch3D, oSketch3DProxy)
                        oSketch3DDict.Add(oSketch3DProxy, oSketch3DProxy.Visible)
                        If Visible = True Then
                            oSketch3DProxy.Visible = True
                        End If
                    Next

                End If

            Else
                For Each oSketchPlanar In oPlanarSketches
                    oSketchPlanarDict.Add(oSketchPlanar, oSketchPlanar.Visible)
                    If Visible = True Then
                        oSketchPlanar.Visible = True
                    End If
                Next
                For Each oSketch3D In oSketches3D
                    oSketch3DDict.Add(oSketch3D, oSketch3D.Visible)
                    If Visible = True Then
                        oSketch3D.Visible = True
                    End If
                Next
            End If

            Call CommonInventor.PerformanceFinish(oTransaction, ThisApplication)

            oView.Update()

            ' Only the show path is interactive; hiding goes straight to setting every recorded
            ' sketch invisible.
            If Visible = True Then
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                ThisApplication.SilentOperation = False

                Do
                    Dim prompt As String = ""
                    ' The prompt changes after the first pick, because Esc then applies the choice
                    ' only to the picked sketches.
                    If numSelected = 0 Then
                        prompt = "Select 2D/3D sketches to make " & word & ". (" & numSelected & " selected) - or Hit ESC to apply to all."
                        ThisApplication.StatusBarText = prompt
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kAllEntitiesFilter, prompt)
                    Else
                        prompt = "Select 2D/3D sketches to make " & word & ". (" & numSelected & " selected) - or hit ESC to apply."
                        ThisApplication.StatusBarText = prompt
                        oSelected = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kAllEntitiesFilter, prompt)
                    End If

                    If oSelected Is Nothing Then
                        ' The user hit Esc
                        Exit Do
                    End If

                    Dim oSketch2D As Inventor.PlanarSketch = Nothing
                    Dim oSketch3Di As Inventor.Sketch3D = Nothing

                    ' Tries the pick as a planar sketch, then as a 3D sketch, then its Parent as
                    ' each; a failed conversion, or an Add with a key already present, throws and
                    ' moves on to the next try.
                    Try
                        oSketch2D = oSelected
                        oVisibleDict.Add(oSketch2D, 2)
                        oSketch2D.Visible = False
                        numSelected = numSelected + 1
                    Catch
                        Try
                            oSketch3Di = oSelected
                            oVisibleDict.Add(oSketch3Di, 3)
                            oSketch3Di.Visible = False
                            numSelected = numSelected + 1
                        Catch
                            Try
                                oSketch2D = oSelected.Parent
                                oVisibleDict.Add(oSketch2D, 2)
                                oSketch2D.Visible = False
                                numSelected = numSelected + 1
                            Catch
                                Try
                                    oSketch3Di = oSelected.Parent
                                    oVisibleDict.Add(oSketch3Di, 3)
                                    oSketch3Di.Visible = False
                                    numSelected = numSelected + 1
                                Catch ex As Exception
                                    ' The pick is rejected and not counted only when all four
                                    ' attempts fail.
                                    MsgBox("Please select a sketch entity!", , "Sketch Visibility")
                                    Continue Do
                                End Try
                            End Try

                        End Try
                    End Try

                    oView.Update()

                    oSelected = Nothing
                Loop

            End If

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            oTransaction = CommonInventor.PerformanceStart(oDoc, ThisApplication, "SketchVisibility", True)

            'set all sketches to their original visibility
            If numSelected = 0 OrElse Visible = False Then
                ' With no picks, or when hiding, every recorded sketch takes the requested state.
                For Each oSketchPlanar In oSketchPlanarDict.Keys
                    oSketchPlanar.Visible = Visible
                Next
                For Each oSketch3D In oSketch3DDict.Keys
                    oSketch3D.Visible = Visible
                Next
            Else
                ' Example: A is shown and B and C are hidden on entry, and the user picks B. B
                ' becomes visible, A goes back to shown and C to hidden.
                Dim kvp As KeyValuePair(Of PlanarSketch, Boolean)
                For Each kvp In oSketchPlanarDict
                    oSketchPlanar = kvp.Key
                    If oVisibleDict.ContainsKey(oSketchPlanar) Then
                        oSketchPlanar.Visible = Visible
                    Else
                        oSketchPlanar.Visible = kvp.Value
                    End If
                Next

                Dim kvp1 As KeyValuePair(Of Sketch3D, Boolean)
                For Each kvp1 In oSketch3DDict
                    oSketch3D = kvp1.Key
                    If oVisibleDict.ContainsKey(oSketch3D) Then
                        oSketch3D.Visible = Visible
                    Else
                        oSketch3D.Visible = kvp1.Value
                    End If
                Next
            End If

            Call CommonInventor.PerformanceFinish(oTransaction, ThisApplication)

            ' Puts back the Object Visibility switches saved earlier, or leaves them on after a
            ' Yes; they were changed only on the show path.
            If isDrawingMode = True Then
                If Visible = True Then
                    oAsmDoc.ObjectVisibility.Sketches = origSketchesVis
                    oAsmDoc.ObjectVisibility.Sketches3D = origSketches3DVis
                End If
            End If

        Catch ex As Exception
            ' Releases the UI before the message box so the user can answer it.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            MsgBox("Sketch visibility could not be changed: " & ex.Message, MsgBoxStyle.Exclamation, "Sketch Visibility")
        Finally
            oView.Update()

            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            ' Closes any transaction still open, such as one left by a failure between a
            ' PerformanceStart and its PerformanceFinish; errors here, including a Nothing
            ' CurrentTransaction, are ignored.
            Try
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
            End Try
        End Try
    End Sub

End Class
