' Adds a ribbon command for part documents that intersects work planes with a work surface, after
' the user accepts IntersectionsForm. Each plane gets a 3D sketch named "Intersection-" plus the
' plane name, holding the intersection curve. When points are requested, work points are placed
' where those curves cross the planes. The click runs through ButtonDefinition_OnExecute and
' ExecuteCommand to CreateIntersections, which uses Create3DIntersectSketch and
' PointLiesonSurfaceBody. Work points are matched by a key of their coordinates cut to one
' decimal, so points that share a key count as duplicates.
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Fenravia.Common.NetUtils
Imports System.Windows.Forms
Public Class IntersectionsCommand
	Inherits CustomCommand


	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, regPrefix As String)
		cmdStdIcon = My.Resources.ButtonIntersectionsSmall
		cmdLargeIcon = My.Resources.ButtonIntersectionsLarge
		MyBase.helpbookmark = "Intersection Help"
		' Icons must be assigned before CreateButton, since they are passed into it; the label
		' "Intersections" is always shown with the button.
		CreateButton(1, appLevel, inventorApp, "Intersections", cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
		' regArea is the only thing, besides the application, that is handed to IntersectionsForm.
		regArea = regPrefix & "Intersections"
	End Sub

	Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)
		'called when user clicks ribbon button
		If Level() Then
			' A run that is still active is stopped first, so only one run is ever active at a
			' time.
			If m_commandIsRunning Then
				StopCommand()
			End If
			ExecuteCommand()
		End If
	End Sub

	Overrides Sub ExecuteCommand()

		' The button stays disabled until the Finally block re-enables it, whether the run
		' succeeds, is cancelled or throws.
		Me.ButtonDefinition().Enabled = False
		Dim frm As IntersectionsForm
		Try
			frm = New IntersectionsForm(m_application, regArea)
			' Only OK starts the work; includeVisibleOnly is left False, so visibility never
			' filters the planes here.
			If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
				CreateIntersections(frm.Points, frm.Lines, frm.Origin)
			End If
			frm.Dispose()
		Catch ex As Exception
			' An error inside CreateIntersections can leave its transaction open and user input
			' disabled: the transaction is aborted and input given back before the message.
			If m_application.TransactionManager.CurrentTransaction IsNot Nothing Then m_application.TransactionManager.CurrentTransaction.Abort()
			m_application.UserInterfaceManager.UserInteractionDisabled = False
			MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ex.ToString), MsgBoxStyle.Exclamation, "Intersections")
		Finally
			frm = Nothing
			Me.ButtonDefinition().Enabled = True
		End Try

	End Sub

	Private Sub CreateIntersections(ByVal createPoints As Boolean, ByVal createLines As Boolean, ByVal includeOrigin As Boolean, Optional ByVal includeVisibleOnly As Boolean = False)

		Dim oDoc As PartDocument = Nothing
		Dim oTrans As Transaction = Nothing
		Dim oSurfDoc As WorkSurface = Nothing

		Try
			' ActiveEditDocument is narrowed to PartDocument; for any other document type the
			' conversion throws, and the user is told to use a part.
			oDoc = m_application.ActiveEditDocument
		Catch
			MsgBox("This tool can only be used in a part file!", MsgBoxStyle.Information, "Intersections")
			Exit Sub
		End Try

		' Get component definition.
		Dim oCompDef As PartComponentDefinition = oDoc.ComponentDefinition

		'get the work surface to use as reference for the intersect lines
		Try
			' Item(1) throws when the part has no work surface, which ends the command before any
			' change is made.
			oSurfDoc = oCompDef.WorkSurfaces.Item(1)
		Catch
			MsgBox("There is no surface to use as reference in this part. Exiting...", MsgBoxStyle.Information, "Intersections")
			Exit Sub
		End Try
		' With more than one surface the user picks a planar face, and the surface that owns
		' its body is used instead. A cancelled pick leaves none, and nothing is done.
		If oCompDef.WorkSurfaces.Count > 1 Then


			Dim oSelectedFace As Face = CType(m_application.CommandManager.Pick(SelectionFilterEnum.kPartFacePlanarFilter, "Please select the 'guide surface'..."), Face)
			' The work surface is found from the picked face through its SurfaceBody's Parent.
			oSurfDoc = If(oSelectedFace Is Nothing, Nothing, CType(oSelectedFace.SurfaceBody.Parent, WorkSurface))


		End If
		If oSurfDoc IsNot Nothing Then
			' Only the first surface body of the chosen work surface is used for curves and point
			' tests.
			Dim oSurfBody As SurfaceBody = oSurfDoc.SurfaceBodies.Item(1)
			Dim oWPs As WorkPlanes
			Dim oWPt As WorkPoints
			Dim oSks As Sketches
			Dim oS3Ds As Sketches3D
			Dim oTG As TransientGeometry
			Dim oWPt1 As WorkPoint = Nothing
			Dim oMeasureTools As Inventor.MeasureTools
			Dim oS3D As Sketch3D = Nothing
			Dim oSketchEntity3D As SketchEntity3D = Nothing
			Dim WorkPointsDICT As New Dictionary(Of Inventor.WorkPoint, Byte)
			Dim ps As List(Of WorkPlane)

			' Get component definition collections.
			oWPs = oCompDef.WorkPlanes
			oWPt = oCompDef.WorkPoints
			oSks = oCompDef.Sketches
			oS3Ds = oCompDef.Sketches3D

			oTG = m_application.TransientGeometry()
			oMeasureTools = m_application.MeasureTools

			ps = New List(Of WorkPlane)()

			For Each oWorkPlane As WorkPlane In oWPs
				' The three origin planes are recognised only by these exact names and are skipped
				' unless includeOrigin is set; each plane kept has AutoResize switched on.
				If includeOrigin OrElse (oWorkPlane.Name <> "YZ Plane" AndAlso oWorkPlane.Name <> "XZ Plane" AndAlso oWorkPlane.Name <> "XY Plane") Then
					If Not includeVisibleOnly Then
						ps.Add(oWorkPlane)
						oWorkPlane.AutoResize = True
					ElseIf oWorkPlane.Visible Then
						ps.Add(oWorkPlane)
						oWorkPlane.AutoResize = True
					End If
				End If
			Next

			Dim oWP As WorkPlane = Nothing
			Dim DictWPt As New Dictionary(Of String, WorkPoint)

			oWPt = oCompDef.WorkPoints
			Dim isDupFound As Boolean = False
			If createPoints Then
				For Each oWPt1 In oWPt
					Dim WPTname As String = ""
					Dim X As Double, Y As Double, Z As Double
					' Key example: (12.37, 5.01, 0.44) becomes "12.3;4.9;0.3", because each value
					' has 0.05 taken off before rounding.
					X = TruncateDoubletoDecimals(oWPt1.Point.X, 1)
					Y = TruncateDoubletoDecimals(oWPt1.Point.Y, 1)
					Z = TruncateDoubletoDecimals(oWPt1.Point.Z, 1)
					WPTname = X.ToString + ";" + Y.ToString + ";" + Z.ToString
					If DictWPt.ContainsKey(WPTname) = False Then
						DictWPt.Add(WPTname, oWPt1)
					Else
						If isDupFound = False Then
							' The question is asked only once; after Yes, later duplicates are
							' deleted without asking. No exits before any transaction is started.
							If MsgBox("At least one duplicate workpoint has been found." & vbLf & vbLf & "Continue and remove the duplicate workpoints?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Intersections") = MsgBoxResult.Yes Then
								isDupFound = True
								Try
									oWPt1.Delete(False)
								Catch
									MsgBox("Failed to delete duplicate work point " & oWPt1.Name & " - Exiting.", , "Intersections")
									Exit Sub
								End Try
							Else
								Exit Sub
							End If
						Else
							Try
								oWPt1.Delete(False)
							Catch
								MsgBox("Failed to delete duplicate work point " & oWPt1.Name & " - Exiting.", , "Intersections")
								Exit Sub
							End Try

						End If
					End If


				Next
			End If
			' This first transaction covers only the sketch work and ends at the PerformanceFinish
			' call that follows the sketch loop.
			oTrans = CommonInventor.PerformanceStart(oDoc, m_application, "Intersections")
			Dim dict As New Dictionary(Of String, WorkPlane)
			Dim DictS As New Dictionary(Of String, Sketch3D)  'store all sketches for later use deleting unused workpoints
			Dim strWPName As String = ""
			Dim IC As Inventor.IntersectionCurve = Nothing

			If createLines Then
				For Each oWP In ps
					strWPName = oWP.Name
					dict.Add("Intersection-" & strWPName, oWP)
				Next

				For Each oS3D In oS3Ds.Cast(Of Sketch3D).ToList()
					' Only this command's sketches ("Intersection-" plus a plane name) whose plane is
					' not selected now are deleted; other 3D sketches are the user's and stay. The
					' list is copied first, as deleting while enumerating can skip sketches.
					If oS3D.Name.StartsWith("Intersection-") AndAlso dict.ContainsKey(oS3D.Name) = False Then
						oS3D.Delete()
					End If
				Next


				For Each oWP In ps
					Try
						' Looking up a missing sketch name throws, which leads to the Catch
						' branch, where a new sketch is created for this plane.
						oS3D = oS3Ds("Intersection-" & oWP.Name)
						' An existing sketch is reused only if it has exactly one intersection
						' curve with entities and still solves healthy; an unhealthy one is
						' deleted and its plane gets no sketch this run.
						If oS3D.IntersectionCurves.Count = 1 AndAlso oS3D.IntersectionCurves(1).SketchEntities.Count > 0 Then
							oS3D.Solve()
							If oS3D.HealthStatus <> HealthStatusEnum.kUpToDateHealth Then
								oS3D.Delete()
								Continue For
							End If
						Else
							oS3D.Delete()
							' When no sketch can be built, Create3DIntersectSketch has already
							' deleted it, so the plane is skipped.
							If Create3DIntersectSketch(oS3D, oS3Ds, oWP, oSurfBody, IC) = False Then
								Continue For
							End If
						End If
						' DictS holds one sketch per name; a repeat ends the run through CleanUp,
						' which closes the transaction.
						If DictS.ContainsKey(oS3D.Name) = False Then
							DictS.Add(oS3D.Name, oS3D)
						Else
							MsgBox("Unexpected error - we have a duplicate 3D sketch name.... please contact developer.", MsgBoxStyle.OkOnly, "Intersections")
							CleanUp()
							Exit Sub
						End If
					Catch
						If Create3DIntersectSketch(oS3D, oS3Ds, oWP, oSurfBody, IC) Then
							If DictS.ContainsKey(oS3D.Name) = False Then
								DictS.Add(oS3D.Name, oS3D)
							Else
								MsgBox("Unexpected error - we have a duplicate 3D sketch name.... please contact developer.", MsgBoxStyle.OkOnly, "Intersections")
								CleanUp()
								Exit Sub
							End If
						Else
							'do nothing it will be deleted shortly by cleanup
						End If
					End Try
				Next
			End If

			CommonInventor.PerformanceFinish(oTrans, m_application)

			oTrans = CommonInventor.PerformanceStart(oDoc, m_application, "Intersections")

			'delete workpoints that don't lie on surface
			If createPoints Then

				Dim WorkPointsOnSurfaceDICT As New Dictionary(Of Inventor.WorkPoint, Byte)


				' Existing work points that fail the surface test are deleted; a failed delete is
				' ignored.
				For Each oWPt1 In oWPt
					If PointLiesonSurfaceBody(oSurfBody, oWPt1.Point) = False Then
						Try
							oWPt1.Delete(False)
						Catch
						End Try
					End If
				Next
				For Each item As KeyValuePair(Of String, Sketch3D) In DictS
					oS3D = item.Value
					For Each oSketchEntity3D In oS3D.SketchEntities3D
						Select Case TypeName(oSketchEntity3D)
							Case "SketchLine3D", "SketchControlPointSpline3D", "SketchArc3D", "SketchEllipticalArc3D", "SketchSpline3D"
								For Each oWP In ps
									Try
										' AddByCurveAndEntity throws when the curve and plane do
										' not meet; the Catch below skips that pair.
										oWPt1 = oWPt.AddByCurveAndEntity(oSketchEntity3D, oWP)
										oWPt1.Visible = True
										If PointLiesonSurfaceBody(oSurfBody, oWPt1.Point) = False Then
											oWPt1.Delete(False)
										Else
											Dim WPTname As String = ""
											Dim X As Double, Y As Double, Z As Double
											X = TruncateDoubletoDecimals(oWPt1.Point.X, 1)
											Y = TruncateDoubletoDecimals(oWPt1.Point.Y, 1)
											Z = TruncateDoubletoDecimals(oWPt1.Point.Z, 1)
											WPTname = X.ToString + ";" + Y.ToString + ";" + Z.ToString
											' A new point whose key is already known is deleted
											' and replaced by the earlier point, so that point
											' gets marked as on the surface.
											If DictWPt.ContainsKey(WPTname) = True Then
												oWPt1.Delete(False)
												oWPt1 = Nothing
												oWPt1 = DictWPt(WPTname)

											Else
												DictWPt.Add(WPTname, oWPt1)
											End If

											If oWPt1 IsNot Nothing Then
												' WorkPointsOnSurfaceDICT lists every point to keep;
												' everything else is gathered for deletion below.
												If WorkPointsOnSurfaceDICT.ContainsKey(oWPt1) = False Then WorkPointsOnSurfaceDICT.Add(oWPt1, 0)
											End If
										End If

									Catch
										'don't do anything
									End Try

								Next
						End Select
					Next


				Next
				' collect the workpoints that are not on the surface for deletion
				Dim oOC As ObjectCollection
				oOC = m_application.TransientObjects.CreateObjectCollection

				Dim iWorkPointsCount As Integer = oWPt.Count
				Dim iCount As Integer = 0
				For Each oWorkPoint As Object In oWPt
					' The first work point of the collection (iCount 0) is never put up for
					' deletion, whatever its position.
					If iCount > 0 Then
						If WorkPointsOnSurfaceDICT.ContainsKey(oWorkPoint) = False Then
							oOC.Add(oWorkPoint)
						End If
					End If
					iCount += 1
				Next


				Try
					' All unkept points are deleted in one call; a failure leaves them in place
					' and only shows a message.
					oCompDef.DeleteObjects(oOC, False, False, False)
				Catch
					MsgBox("Redundant 3D workpoint(s) could not be deleted. Reason unknown. These can normally be identified as 'grounded points' in the browser, as their parent geometry (workplane) may have been moved out of range or deleted. These redundant workpoints may be deleted manually if required.", MsgBoxStyle.OkOnly, "Intersections")
				End Try


			End If

			CommonInventor.PerformanceFinish(oTrans, m_application)

			m_application.UserInterfaceManager.UserInteractionDisabled = False

			m_application.SilentOperation = False
			oDoc.Update()
			' Must first end our intersection transaction or our visibility change will be undone.
			CommonInventor.PerformanceFinish(oTrans, m_application)
			Try
				' Whatever transaction is still current is ended, falling back to Abort; errors
				' from both are ignored.
				m_application.TransactionManager.CurrentTransaction.End()
			Catch
				Try
					m_application.TransactionManager.CurrentTransaction.Abort()
				Catch
				End Try

			End Try
			m_application.UserInterfaceManager.UserInteractionDisabled = False
			m_application.ActiveView.Update()
			m_application.ActiveView.Update()
			' The view is switched through hidden-edge mode and always ends in shaded-with-edges
			' mode, whatever mode it had before.
			m_application.ActiveView.DisplayMode = Inventor.DisplayModeEnum.kHiddenEdgeRendering

			m_application.ActiveView.Update()
			m_application.ActiveView.DisplayMode = Inventor.DisplayModeEnum.kShadedWithEdgesRendering
			oDoc.Update()
		End If

	End Sub
	''' <summary>
	''' Ends the current transaction, or aborts it if ending fails, then clears every transaction
	''' the manager holds and gives user input back.
	''' </summary>
	Private Sub CleanUp()
		Try
			m_application.TransactionManager.CurrentTransaction.End()
		Catch
			m_application.TransactionManager.CurrentTransaction.Abort()
		End Try
		Try
			m_application.TransactionManager.ClearAllTransactions()
		Catch
		End Try
		m_application.UserInterfaceManager.UserInteractionDisabled = False


	End Sub
	''' <summary>
	''' Returns True with oSketch3D and Intersect set to the new sketch and curve. On False the
	''' sketch has already been deleted, and oSketch3D still refers to it.
	''' </summary>
	Shared Function Create3DIntersectSketch(ByRef oSketch3D As Sketch3D, ByRef oSketches3D As Sketches3D, ByVal oPL As WorkPlane, ByVal oBOd As SurfaceBody, ByRef Intersect As Inventor.IntersectionCurve) As Boolean

		oSketch3D = oSketches3D.Add()
		' This name is the one CreateIntersections looks up per plane and tests when keeping or
		' deleting old sketches.
		oSketch3D.Name = "Intersection-" & oPL.Name

		Intersect = Nothing
		Try
			Intersect = oSketch3D.IntersectionCurves.Add(oBOd, oPL)
		Catch
			'no intersection...so delete sketch and return that nothing was created.
			oSketch3D.Delete()
			Return False

		End Try

		' A curve with no entities means the plane misses the body, so the empty sketch is
		' removed.
		If Intersect.SketchEntities.Count = 0 Then
			oSketch3D.Delete()
			Return False
		Else
			Return True
		End If
	End Function


	Private Shared Function TruncateDoubletoDecimals(ByVal Num As Double, ByVal DecimalPlaces As Integer) As Double
		' For one decimal the loop does not run, and sDouble ends as "0.5"; 0.5 / 10 = 0.05 is
		' taken off before rounding, so 2.37 gives 2.3 and -1.23 gives -1.3.
		Dim sDouble As String = "0."
		For i = 1 To DecimalPlaces - 1
			sDouble = sDouble + "0"
		Next
		sDouble = sDouble + "5"
		TruncateDoubletoDecimals = Math.Round(Num - Val(sDouble) / (10 ^ DecimalPlaces), DecimalPlaces)
	End Function

	Shared Function DoublesIdenticalWithPrecision(ByVal Num1 As Double, ByVal Num2 As Double) As Boolean
		Dim tolerance As Double
		' The tolerance is relative to Num1: for Num1 = 100 it is 0.01, so 100.005 matches; for
		' Num1 = 0 only an exact 0 matches.
		tolerance = Math.Abs(Num1 * 0.0001) ' match to 4 decimal places
		If Math.Abs(Num1 - Num2) <= tolerance Then
			DoublesIdenticalWithPrecision = True
		Else
			DoublesIdenticalWithPrecision = False
		End If
	End Function

	''' <summary>
	''' Returns True when the closest point on any face has the same one-decimal key as the
	''' input point (coordinates joined with ";", so (1, 23.4) and (12, 3.4) differ). Two
	''' points very close to each other can still fall into different keys across a rounding
	''' boundary.
	''' </summary>
	Shared Function PointLiesonSurfaceBody(ByVal Surf As SurfaceBody, ByVal InputPoint As Inventor.Point) As Boolean

		' Setting the return value to false by default
		Dim oFaces As Faces
		Dim oFace As Face
		Dim Closestpoint As Inventor.Point
		Dim ReturnValue As Boolean = False
		oFaces = Surf.Faces

		Dim ClosestPointString As String
		Dim TestPointstring As String
		Closestpoint = Nothing
		Dim Num As Double
		' The test key is built once; each face's closest point is keyed the same way and compared
		' as a string.
		Num = TruncateDoubletoDecimals(InputPoint.X, 1)
		TestPointstring = Num.ToString
		Num = TruncateDoubletoDecimals(InputPoint.Y, 1)
		TestPointstring = TestPointstring + ";" + Num.ToString
		Num = TruncateDoubletoDecimals(InputPoint.Z, 1)
		TestPointstring = TestPointstring + ";" + Num.ToString

		For Each oFace In oFaces
			Closestpoint = oFace.GetClosestPointTo(InputPoint)
			Num = TruncateDoubletoDecimals(Closestpoint.X, 1)
			ClosestPointString = Num.ToString
			Num = TruncateDoubletoDecimals(Closestpoint.Y, 1)
			ClosestPointString = ClosestPointString + ";" + Num.ToString
			Num = TruncateDoubletoDecimals(Closestpoint.Z, 1)
			ClosestPointString = ClosestPointString + ";" + Num.ToString
			If ClosestPointString = TestPointstring Then
				ReturnValue = True
				' The first face whose key matches ends the search; with no faces the result stays
				' False.
				Exit For
			End If
		Next oFace

		' Repackage the return value
		PointLiesonSurfaceBody = ReturnValue
	End Function


	''' <summary>
	''' Returns the face whose PointOnFace lies nearest to the sketch point; a face is taken only if
	''' nearer than 10^7, and Nothing is returned for a body with no faces.
	''' </summary>
	Function GetClosestFace(ByVal oP As SketchPoint3D, ByVal oBod As SurfaceBody) As Face
		GetClosestFace = Nothing
		Dim [oF] As Face
		Dim oFaces As Faces = oBod.Faces
		Dim oPoint3D As Inventor.Point = oP.Geometry
		Dim dist1 As Double = 10 ^ 7
		Dim dist2 As Double = 10 ^ 7
		Dim oFInt As Face = Nothing
		For Each [oF] In oFaces
			dist1 = [oF].PointOnFace.DistanceTo(oPoint3D)
			If dist1 < dist2 Then
				dist2 = dist1
				oFInt = [oF]
			End If
		Next [oF]

		Return oFInt

	End Function


End Class
