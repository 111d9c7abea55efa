Public Class CreateIntersectionWorkPoints
    Public Shared ThisApplication As Inventor.Application = Nothing
    Public Shared TestMode As Boolean = False

    Public Shared Sub CreateIntersections(ThisApplicationRec As Inventor.Application, CreatePoints As Boolean, CreateLines As Boolean, IncludeOrigin As Boolean, IncludeVisibleOnly As Boolean, Title As String)

        '-------------------------------------------------------------------------
        ' Create sketches based on intersections. This code is relatively quick and useful labelling iFEature elements.
        '-------------------------------------------------------------------------

        ThisApplication = ThisApplicationRec
        ' This clears only the ByVal parameter. The shared field still holds the application.
        ThisApplicationRec = Nothing

        Dim partDoc As Inventor.PartDocument = Nothing
        Dim oTrans As Inventor.Transaction = Nothing
        Dim oSurf As Inventor.WorkSurface = Nothing

        'Check active document --------------------------------------
        Try
            ' A document that is not a part fails the conversion and lands in the Catch.
            partDoc = ThisApplication.ActiveEditDocument
        Catch
            MsgBox("This tool can only be used in a part file!", vbInformation, Title)
            Exit Sub
        End Try
        '---------------------------------------------------------------

        'Check for workSurface
        Dim partCompDef As Inventor.PartComponentDefinition = partDoc.ComponentDefinition

        Try
            ' Item is 1-based and throws when the part has no work surfaces.
            oSurf = partCompDef.WorkSurfaces.Item(1)
        Catch
            MsgBox("There is no surface to use as reference in this part. Exiting...", vbInformation, Title)
            Exit Sub
        End Try

        '' Check for more than 1 worksurface (quick check)
        If partCompDef.WorkSurfaces.Count > 1 Then
            ' Default to first surface.. now let the user pick the guide surface; a cancelled pick
            ' leaves none, and the tool exits below.
            Dim PickedFace As Inventor.Face = CType(ThisApplication.CommandManager.Pick(Inventor.SelectionFilterEnum.kPartFacePlanarFilter, "Please select the 'guide surface'..."), Inventor.Face)
            oSurf = If(PickedFace Is Nothing, Nothing, PickedFace.SurfaceBody.Parent)
        End If

        'Get the surface
        If oSurf Is Nothing Then
            Exit Sub
        End If
        ' Only the first body of the chosen work surface is used.
        Dim oBod As Inventor.SurfaceBody = oSurf.SurfaceBodies.Item(1)

        'Work plane collection
        Dim oPlanes As Inventor.WorkPlanes = partCompDef.WorkPlanes

        'Work point collection
        Dim oPoints As Inventor.WorkPoints = partCompDef.WorkPoints

        'Sketch collections
        Dim oSketches As Inventor.Sketches = partCompDef.Sketches
        Dim oSketches3D As Inventor.Sketches3D = partCompDef.Sketches3D

        Dim oTG As Inventor.TransientGeometry = ThisApplication.TransientGeometry
        Dim oPoint As Inventor.WorkPoint = Nothing
        Dim oMeasureTools As Inventor.MeasureTools = ThisApplication.MeasureTools

        'Define/initialise sketch variables
        Dim oSketch3D As Inventor.Sketch3D = Nothing
        Dim oSketchLine3D As Inventor.SketchEntity3D = Nothing

        'Collect all the worplanes, except origins
        Dim OriginPlanes As New Dictionary(Of Inventor.WorkPoint, Byte)
        Dim AllWorkPlanes As New List(Of Inventor.WorkPlane)
        For Each pPlane As Inventor.WorkPlane In oPlanes
            If IncludeOrigin = False Then
                ' Origin planes are recognised by name only, so a renamed origin plane is
                ' included.
                If pPlane.Name = "YZ Plane" OrElse pPlane.Name = "XZ Plane" OrElse pPlane.Name = "XY Plane" Then  ' Omit the 3 origin planes
                    Continue For
                End If
            End If
            If IncludeVisibleOnly = False Then 'includes all
                AllWorkPlanes.Add(pPlane)
                pPlane.AutoResize = True
            Else
                If pPlane.Visible Then
                    AllWorkPlanes.Add(pPlane) 'Include visible workplanes only
                    pPlane.AutoResize = True
                Else
                    'Do not include work planes that are invisible
                End If
            End If
        Next

        Dim OWorkPlane As Inventor.WorkPlane = Nothing
        'Create a list of strings (keys) of existing points for duplicate checking
        Dim PointStrings As New Dictionary(Of String, Inventor.WorkPoint)
        Dim oPts As Inventor.WorkPoints = partCompDef.WorkPoints
        ' The prompt is shown once. After Yes, later duplicates are deleted without asking.
        Dim HasBeenWarned As Boolean = False

        If CreatePoints Then
            For Each oPoint In oPts
                ' The key joins the three 0.1-grid coordinates with ";" between them, so (1, 23.4)
                ' and (12, 3.4) keep apart. Points falling in the same grid cell count as one point,
                ' and the first point seen for a key is the one kept.
                Dim PointString As String = TruncateDoubletoDecimals(oPoint.Point.X, 1).ToString & ";" & TruncateDoubletoDecimals(oPoint.Point.Y, 1).ToString & ";" & TruncateDoubletoDecimals(oPoint.Point.Z, 1).ToString
                If PointStrings.ContainsKey(PointString) = False Then 'Adds string and value
                    PointStrings.Add(PointString, oPoint)
                Else 'we already have this key (point string) and should delete it.
                    If HasBeenWarned = False Then
                        Dim UserResponse As MsgBoxResult = MsgBox("At least one duplicate workpoint has been found." & vbLf & vbLf & "Continue and remove the duplicate workpoints?",
                                vbQuestion + vbYesNo, Title.Replace("_", " "))
                        If UserResponse = vbYes Then
                            HasBeenWarned = True
                            Try
                                ' These deletions happen before PerformanceStart, outside the
                                ' global transaction.
                                oPoint.Delete(False)
                                Continue For
                            Catch
                                MsgBox("Failed to delete duplicate work point " & oPoint.Name & " - Exiting.", vbOKOnly, Title)
                                Exit Sub
                            End Try
                        Else
                            ' No returns before any transaction is started.
                            Exit Sub
                        End If
                    Else
                        Try
                            oPoint.Delete(False)
                        Catch
                            MsgBox("Failed to delete duplicate work point " & oPoint.Name & " - Exiting.", vbOKOnly, Title)
                            Exit Sub
                        End Try
                    End If
                End If
            Next
        End If


        ' In TestMode no transaction is started and user interaction stays enabled.
        If TestMode = False Then
            oTrans = PerformanceStart(partDoc, Title)
        End If

        'Create empty dictionaries that will be populated with newly created objects:
        Dim PrbIntersectPlanes As New Dictionary(Of String, Inventor.WorkPlane)
        Dim PrbSketches As New Dictionary(Of String, Inventor.Sketch3D)

        Dim ORefPlaneName As String = ""
        Dim Intersect As Inventor.IntersectionCurve = Nothing

        'Build two collections of the inputs: sketches and workplanes:
        If CreateLines Then
            For Each OWorkPlane In AllWorkPlanes
                ORefPlaneName = OWorkPlane.Name 'this is an important value that we use repeatedly.
                ' The key is the same name that Create3DIntersectSketch gives the sketch.
                ' Dictionary.Add throws if two planes share a name.
                PrbIntersectPlanes.Add("Intersection-" & ORefPlaneName, OWorkPlane) 'add the selected work planes to the collection
            Next

            'Delete sketches for planes which aren't being used
            For Each oSketch3D In oSketches3D.Cast(Of Inventor.Sketch3D).ToList()
                ' Only this tool's sketches ("Intersection-" plus a plane name) whose plane is not
                ' collected now are deleted; other 3D sketches are the user's and stay. The list is
                ' copied first, as deleting while enumerating can skip sketches.
                If oSketch3D.Name.StartsWith("Intersection-") AndAlso PrbIntersectPlanes.ContainsKey(oSketch3D.Name) = False Then
                    oSketch3D.Delete()
                End If
            Next

            For Each ORefPlane As Inventor.WorkPlane In AllWorkPlanes
                Try
                    ' Item throws when no sketch has this name. The Catch below is then the path
                    ' that builds the sketch for the first time.
                    oSketch3D = oSketches3D.Item("Intersection-" & ORefPlane.Name)
                    'Test to ensure we have a complete curve here
                    If oSketch3D.IntersectionCurves.Count = 1 AndAlso oSketch3D.IntersectionCurves.Item(1).SketchEntities.Count > 0 Then

                        oSketch3D.Solve()
                        ' An unhealthy sketch is deleted and not rebuilt in this pass. The next
                        ' run finds no sketch and builds it through the Catch path.
                        If oSketch3D.HealthStatus = Inventor.HealthStatusEnum.kUpToDateHealth Then

                        Else
                            oSketch3D.Delete() 'Re-create
                            Continue For
                        End If

                    Else
                        oSketch3D.Delete() 'Re-create
                        If Not Create3DIntersectSketch(oSketch3D, oSketches3D, ORefPlane, oBod, Intersect) Then
                            Continue For
                        End If
                    End If

                    If PrbSketches.ContainsKey(oSketch3D.Name) = False Then
                        PrbSketches.Add(oSketch3D.Name, oSketch3D)
                    Else
                        ' Keys come from plane names, so a repeated sketch name is not expected
                        ' here.
                        MsgBox("Unexpected error - we have a duplicate 3D sketch name.... please contact developer.", vbOKOnly, Title)
                        If TestMode = False Then
                            ' A transaction only exists outside TestMode.
                            CleanUp()
                        End If
                        Exit Sub
                    End If
                Catch
                    If Not Create3DIntersectSketch(oSketch3D, oSketches3D, ORefPlane, oBod, Intersect) Then
                        Continue For
                    End If
                    If PrbSketches.ContainsKey(oSketch3D.Name) = False Then
                        PrbSketches.Add(oSketch3D.Name, oSketch3D)
                    Else
                        MsgBox("Unexpected error - we have a duplicate 3D sketch name.... please contact developer.", vbOKOnly, Title)
                        If TestMode = False Then
                            CleanUp()
                        End If
                        Exit Sub
                    End If
                End Try
            Next
        End If

        ' This commits the sketch work as its own transaction and opens a new one, so the points
        ' are built on solved sketches.
        If TestMode = False Then
            PerformanceFinish(oTrans, True)
            oTrans = PerformanceStart(partDoc, Title)
        End If


        'Create work points once all sketches are solved and valid.
        If CreatePoints Then

            ' This holds the points to keep. Every work point not in it, apart
            ' from the first one in the collection, is deleted after the loop.
            Dim PtsToKeep As New Dictionary(Of Inventor.WorkPoint, Byte)

            'Build two collections of the inputs: work points and 3D sketches containing line geometry
            'Get rid of points not touching something visible
            For Each oPoint In oPoints
                ' Existing points whose location is not on the guide surface are removed. Delete
                ' failures are ignored and leave the point in place.
                If PointLiesonSurfaceBody(oBod, oPoint.Point) = False Then
                    Try
                        oPoint.Delete(False)
                    Catch
                    End Try
                End If
            Next

            For Each kvp In PrbSketches
                oSketch3D = kvp.Value
                For Each oSketchLine3D In oSketch3D.SketchEntities3D

                    ' TypeName gives the runtime type name. Only curve types are intersected, and
                    ' other entities are skipped.
                    Select Case TypeName(oSketchLine3D)
                        Case "SketchLine3D", "SketchControlPointSpline3D", "SketchArc3D", "SketchEllipticalArc3D", "SketchSpline3D"
                            For Each OWorkPlane In AllWorkPlanes
                                Try
                                    ' This throws when the curve does not cross the plane. The
                                    ' empty Catch then moves on to the next plane.
                                    oPoint = oPoints.AddByCurveAndEntity(oSketchLine3D, OWorkPlane, , False)
                                    oPoint.Visible = True
                                    'Make sure each new point is visible to the surface otherwise delete
                                    If PointLiesonSurfaceBody(oBod, oPoint.Point) = False Then
                                        oPoint.Delete(False)
                                        Continue For
                                    End If

                                    'The following ensures duplicates are deleted and points on the same location on line edges are combined/deleted
                                    'New work point has been added, check for duplicate string:
                                    Dim PointString As String = TruncateDoubletoDecimals(oPoint.Point.X, 1).ToString & ";" & TruncateDoubletoDecimals(oPoint.Point.Y, 1).ToString & ";" & TruncateDoubletoDecimals(oPoint.Point.Z, 1).ToString
                                    ' When the new point repeats an existing key, it is deleted
                                    ' and the existing point is kept in its place, so each
                                    ' location ends up with one point.
                                    If PointStrings.ContainsKey(PointString) Then
                                        oPoint.Delete(False)
                                        oPoint = Nothing 'Use original
                                        oPoint = PointStrings(PointString)
                                    Else
                                        PointStrings.Add(PointString, oPoint)
                                    End If

                                    If oPoint IsNot Nothing Then
                                        If PtsToKeep.ContainsKey(oPoint) = False Then
                                            PtsToKeep.Add(oPoint, 0)
                                        End If
                                    Else
                                        Continue For
                                    End If

                                Catch
                                End Try
                            Next
                    End Select
                Next
            Next

            Dim ObjColl As Inventor.ObjectCollection = ThisApplication.TransientObjects.CreateObjectCollection()

            Dim ct As Integer = oPts.Count()
            Dim i As Integer = 0

            For Each ThisPoint In oPts
                ' The first item in the collection is never queued for deletion.
                If i > 0 Then 'We need the origin point (always the first in the collection) so we can use the Generate Reference Geometries command
                    If PtsToKeep.ContainsKey(ThisPoint) = False Then
                        ObjColl.Add(ThisPoint)
                    End If
                End If
                i += 1
            Next
            Try
                ' This deletes every work point not matched in this run, including points the user
                ' made by hand, unless one shares a 0.1 key with a kept point.
                partCompDef.DeleteObjects(ObjColl, False, False, False)
            Catch
                'Redundant 3D workpoints cannot be deleted. This may be due to what it was attached to has been deleted or moved
                MsgBox("Redundant 3D workpoint(s) could not be deleted. Reason unknown. These can normally be identified as 'grounded points' in the browser, as their parent geometry (workplane) may have been moved out of range or deleted. These redundant workpoints may be deleted manually if required.", vbOKOnly, Title)
            End Try

        End If

        If TestMode = False Then
            PerformanceFinish(oTrans, True) 'Workaround for unidentifiable corruption
        End If


        'Clean up when finished
        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
        ThisApplication.SilentOperation = False
        partDoc.Update()
        ' oTrans was already ended above, or is Nothing in TestMode. End and Abort then fail and
        ' are swallowed, and only the interaction flag and view update take effect.
        PerformanceFinish(oTrans, False)
        Try
            ' Ends whatever transaction is still current, aborting instead if End fails. Errors
            ' are swallowed.
            ThisApplication.TransactionManager.CurrentTransaction.End()
        Catch
            Try
                ThisApplication.TransactionManager.CurrentTransaction.Abort()
            Catch
            End Try
        End Try

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

        ' Switching display modes forces a redraw. The view is always left in shaded-with-edges,
        ' whatever mode it had before.
        ThisApplication.ActiveView.Update()
        ThisApplication.ActiveView.Update()
        ThisApplication.ActiveView.DisplayMode = Inventor.DisplayModeEnum.kHiddenEdgeRendering
        ThisApplication.ActiveView.Update()
        ThisApplication.ActiveView.DisplayMode = Inventor.DisplayModeEnum.kShadedWithEdgesRendering


        partDoc.Update()

    End Sub
    Public Shared Sub CleanUp()
        'End and abort transactions safely
        Try
            ThisApplication.TransactionManager.CurrentTransaction.End()
        Catch
            ThisApplication.TransactionManager.CurrentTransaction.Abort()
        End Try

        Try
            ThisApplication.TransactionManager.ClearAllTransactions()
        Catch
        End Try
        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
    End Sub
    ''' <summary>
    ''' A new sketch is always added first. On failure it is deleted again, so no empty
    ''' "Intersection-" sketch is left behind.
    ''' </summary>
    Public Shared Function Create3DIntersectSketch(ByRef oSketch3D As Inventor.Sketch3D, ByRef oSketches3D As Inventor.Sketches3D, oPL As Inventor.WorkPlane, oBOd As Inventor.SurfaceBody, ByRef Intersect As Inventor.IntersectionCurve) As Boolean
        oSketch3D = oSketches3D.Add()
        oSketch3D.Name = "Intersection-" & oPL.Name
        Intersect = Nothing
        Try
            Intersect = oSketch3D.IntersectionCurves.Add(oBOd, oPL)
        Catch
            oSketch3D.Delete()
            Return False
        End Try

        ' A plane that misses the surface can give a curve with no entities. This is treated as
        ' failure, like an exception from Add.
        If Intersect.SketchEntities.Count = 0 Then
            oSketch3D.Delete()
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' With DecimalPlaces = 1 the loop does not run and the offset is 0.5 / 10 = 0.05, so the value
    ''' is rounded down onto a 0.1 grid. For example, 12.37 becomes 12.3 and -4.01 becomes -4.1.
    ''' </summary>
    Private Shared Function TruncateDoubletoDecimals(Num As Double, DecimalPlaces As Integer) As Double
        'rounds a number to a specific number of decimal places because all manners of values are sometimes affected by the way computers internally handle numbers (to the same set of decimal numbers) for some reason
        Dim EdgePrecisionStr As String = "0."
        For DecimalCount As Integer = 1 To DecimalPlaces - 1
            EdgePrecisionStr = EdgePrecisionStr & "0"
        Next
        EdgePrecisionStr = EdgePrecisionStr & "5"
        Return Math.Round(Num - Val(EdgePrecisionStr) / (10 ^ DecimalPlaces), DecimalPlaces)
    End Function
    ''' <summary>
    ''' The tolerance is relative to Num1, so the test is not symmetric. For Num1 = 200 the
    ''' tolerance is 0.02: 200.015 matches and 200.03 does not. When Num1 = 0 only an exact match
    ''' passes.
    ''' </summary>
    Public Shared Function DoublesIdenticalWithPrecision(Num1 As Double, Num2 As Double) As Boolean
        'x 1 × 10−4 = 0.0001 (0.01% of the value )
        'Num1 = Yes value, Num2 = value to test
        Dim Precision As Double = Math.Abs((Num1 * 0.0001)) 'Take the absolute value of the percentage difference. This will prevent any problems with the values in the numbers being negative. Change .0001 to an appropriate confidence level tolerance for the application.
        If Math.Abs((Num1 - Num2)) <= Precision Then
            'results are equal to within a 0.01% tolerance
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True when the closest point on some face lands in the same 0.1 grid cell as the
    ''' input. For example, 1.37 and 1.33 both give 1.3 and match, but 1.31 and 1.29 give 1.3 and
    ''' 1.2 and do not. A body with no faces gives False.
    ''' </summary>
    Public Shared Function PointLiesonSurfaceBody(Surf As Inventor.SurfaceBody, InputPoint As Inventor.Point) As Boolean

        Dim fcs As Inventor.Faces = Surf.Faces
        Dim FaceFound As Boolean = False
        Dim ClosestWP As Inventor.Point = Nothing
        Dim InputPointAsString As String = TruncateDoubletoDecimals(InputPoint.X, 1).ToString & ";" & TruncateDoubletoDecimals(InputPoint.Y, 1).ToString & ";" & TruncateDoubletoDecimals(InputPoint.Z, 1).ToString

        For Each f As Inventor.Face In fcs
            ClosestWP = f.GetClosestPointTo(InputPoint)
            Dim CurrentPointAsString As String = TruncateDoubletoDecimals(ClosestWP.X, 1).ToString & ";" & TruncateDoubletoDecimals(ClosestWP.Y, 1).ToString & ";" & TruncateDoubletoDecimals(ClosestWP.Z, 1).ToString

            If CurrentPointAsString = InputPointAsString Then 'We are inside or outside by as little as a point which is invisible to us.
                FaceFound = True
                Exit For
            End If
        Next

        Return FaceFound
    End Function

    ''' <summary>
    ''' This compares distances to each face's PointOnFace, a single point on the face, not its
    ''' nearest point. It returns Nothing when there are no faces or every distance is at least
    ''' 10000000.
    ''' </summary>
    Public Function GetClosestFace(oP As Inventor.SketchPoint3D, oBod As Inventor.SurfaceBody) As Inventor.Face

        'Aim is to take a point and find a surface body that is closest to it.
        'Used to create many points, based on the curves intersected in a 3D sketch.
        Dim oFace As Inventor.Face = Nothing
        Dim oFaces As Inventor.Faces
        oFaces = oBod.Faces
        Dim oPoint As Inventor.Point = oP.Geometry
        Dim oDist As Double = 10000000
        Dim prevDist As Double = 10000000
        Dim ClosestFace As Inventor.Face = Nothing

        For Each oFace In oFaces
            oDist = oFace.PointOnFace.DistanceTo(oPoint)

            If oDist < prevDist Then 'Assume that the first face is the nearest face. Then test for other possibilities of being closer
                prevDist = oDist
                ClosestFace = oFace
            End If
        Next

        Return ClosestFace

    End Function

    ''' <summary>
    ''' Disables user interaction. If a global transaction cannot start, the current transaction is
    ''' ended and the start is tried once more.
    ''' </summary>
    Public Shared Function PerformanceStart(ByRef oDoc As Inventor.PartDocument, Title As String) As Inventor.Transaction
        'Keeps Editing status of user active, reducing chance of user cancelling ongoing Undos

        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True

        Dim oTrans As Inventor.Transaction = Nothing

        Try
            oTrans = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        Catch
            ThisApplication.TransactionManager.CurrentTransaction.End()
            oTrans = ThisApplication.TransactionManager.StartGlobalTransaction(oDoc, Title)
        End Try

        Return oTrans
    End Function
    ''' <summary>
    ''' End is tried first and Abort second, and failures of both are swallowed. oTrans itself is
    ''' not cleared.
    ''' </summary>
    Public Shared Sub PerformanceFinish(ByRef oTrans As Inventor.Transaction, ForceRefresh As Boolean)

        Try
            oTrans.End()
        Catch
            Try
                oTrans.Abort()
            Catch
            End Try
        End Try


        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False

        If ForceRefresh Then
            ThisApplication.ScreenUpdating = True 'Prevents the resultant "All geometries have been deleted... active document will create a box." message
            ' Hiding and showing the application window forces a full repaint.
            ThisApplication.Visible = False
            ThisApplication.Visible = True
        End If
        ThisApplication.ActiveView.Update()
    End Sub


End Class
