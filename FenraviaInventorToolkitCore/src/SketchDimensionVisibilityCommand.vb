' Shows or hides the dimensions of every planar and 3D sketch in the part being edited. When that
' part is being edited inside an assembly, it works through proxies from the active occurrence.
' The work runs in two steps inside separate PerformanceStart/PerformanceFinish pairs. The first
' step collects the sketches, then the view is refreshed, and the second step sets
' DimensionsVisible on each one. User interaction is disabled and silent operation is on for the
' whole run. Finally always turns them back off and tries to end any transaction that is still
' open.
Imports Fenravia.Common.InventorUtils

Friend Class SketchDimensionVisibilityCommand
    Public Shared Sub SketchDimensionsVisibility(ByRef ThisApplication As Inventor.Application, ByVal Visible As Boolean)
        ' DocPart is never changed, so the check at TestPart = DocPart passes whenever TestPart is
        ' True.
        Dim DocPart As Boolean = True

        Dim tran As Inventor.Transaction = Nothing
        Dim iView As Inventor.View = ThisApplication.ActiveView
        Dim TestPart = False
        Try
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            Dim AccessDoc As New Dictionary(Of Object, Byte)
            Dim oDoc As Inventor.Document = Nothing
            oDoc = ThisApplication.ActiveEditDocument
            ' The edit document differs from the active document during in-place editing, for
            ' example a part opened for editing inside an assembly.
            If Not oDoc Is ThisApplication.ActiveDocument Then
                TestPart = True
            End If


            tran = CommonInventor.PerformanceStart(oDoc, ThisApplication, "SketchDimensionVisbility", True)

            ' Get the component definition of the active part.
            Dim oPartCompDef As Inventor.PartComponentDefinition = oDoc.ComponentDefinition

            ' Only the keys are used later. Each key is one sketch that will have its dimension
            ' visibility set.
            Dim planarsketches As New Dictionary(Of Inventor.PlanarSketch, Boolean)
            Dim planarSketch As Inventor.PlanarSketch = Nothing
            Dim SourcePlanarSketches As Inventor.PlanarSketches = oPartCompDef.Sketches
            Dim sketches3D As New Dictionary(Of Inventor.Sketch3D, Boolean)
            Dim sketch3D As Inventor.Sketch3D = Nothing
            Dim SourceSketch3Ds As Inventor.Sketches3D = oPartCompDef.Sketches3D

            Dim orefcomp As Inventor.ComponentOccurrence = Nothing
            Dim lvsketchg As Inventor.PlanarSketchProxy = Nothing
            Dim lv3sketchg As Inventor.Sketch3DProxy = Nothing
            If TestPart Then
                If TestPart = DocPart Then
                    ' Requires the active document to be an assembly that has an active
                    ' occurrence. The proxies let the change apply in the assembly's context.
                    orefcomp = CType(ThisApplication.ActiveDocument, Inventor.AssemblyDocument).ComponentDefinition.ActiveOccurrence
                    For Each planarSketch In SourcePlanarSketches
                        ' lvsketchg is filled again by CreateGeometryProxy for each sketch before
                        ' it is added.
                        orefcomp.CreateGeometryProxy(planarSketch, lvsketchg)
                        planarsketches.Add(lvsketchg, lvsketchg.Visible)
                    Next

                    For Each sketch3D In SourceSketch3Ds
                        orefcomp.CreateGeometryProxy(sketch3D, lv3sketchg)
                        sketches3D.Add(lv3sketchg, lv3sketchg.Visible)
                    Next
                End If
            Else
                ' When the part is not being edited in place, the sketch objects are used
                ' directly.
                For Each planarSketch In SourcePlanarSketches
                    planarsketches.Add(planarSketch, planarSketch.Visible)
                Next

                For Each sketch3D In SourceSketch3Ds
                    sketches3D.Add(sketch3D, sketch3D.Visible)
                Next
            End If
            CommonInventor.PerformanceFinish(tran, ThisApplication)


            ' Refreshes the view between collecting the sketches and changing them.
            iView.Update()
            tran = CommonInventor.PerformanceStart(oDoc, ThisApplication, "SketchDimensionVisbility", True)

            ' Every visibility change happens inside this second
            ' PerformanceStart/PerformanceFinish pair.
            For Each sketchToHide In planarsketches.Keys
                sketchToHide.DimensionsVisible() = Visible
            Next

            For Each sketchToHide In sketches3D.Keys
                sketchToHide.DimensionsVisible() = Visible
            Next
            CommonInventor.PerformanceFinish(tran, ThisApplication)
        Catch ex As Exception
            ' Turning these off here is repeated in Finally, which also runs after an error.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            iView.Update()
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            Try
                ' Ends any transaction still open, for example after an error skipped
                ' PerformanceFinish. If there is none, the error is ignored.
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch
            End Try
        End Try
    End Sub
End Class
