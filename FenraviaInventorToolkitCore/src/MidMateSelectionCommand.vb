' Aligns two components so that the plane midway between two faces of one coincides with the plane
' midway between two faces of the other. The button calls StartCommand, which calls
' ExecuteCommand. That method picks four faces with temporary highlights, checks them with
' CheckSelections, and builds each plane with CreateMidPlaneInComp or CreateMidPlaneInAssy, with
' FindCommonSub choosing the assembly that holds it. It then adds a mate on the top assembly. Once
' the oTransaction field's transaction has started, each exit either ends it, keeping the changes
' as one undoable step, or aborts it, removing planes and constraints together.
Imports Inventor

Public Class MidMateSelectionCommand
    Inherits Base.CustomCommand

    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application)

        cmdStdIcon = My.Resources.Ico16MCMidMate
        cmdLargeIcon = My.Resources.Ico32MCMidMate
        helpbookmark = "MidMate Help"

        CreateButton(0, appLevel, inventorApp, cmdDisplayName,
                     cmdInternalName, Inventor.CommandTypesEnum.kShapeEditCmdType,
                     cmdClientID,
                     "Constrain two parts centrally around two pairs of faces.",
                     "Constrain two parts centrally around two pairs of faces.",
                     cmdStdIcon, cmdLargeIcon, Inventor.ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As Inventor.NameValueMap)

        If Level() = False Then
            Exit Sub
        End If

        If m_commandIsRunning Then
            StopCommand()
        End If

        StartCommand()
    End Sub

    Public Overrides Sub StartCommand()
        MyBase.StartCommand()
        ExecuteCommand()
    End Sub

    Public Overrides Sub ExecuteCommand()
        StopCommand()

        If m_application.ActiveDocument Is Nothing OrElse m_application.ActiveDocument.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            MessageBox.Show("You need to be editing an assembly to use this tool.")
            Exit Sub
        End If


        Dim transMan As TransactionManager = m_application.TransactionManager

        ' The transaction is started on the active document and named after the command. transMan
        ' is released once the transaction exists, because only oTransaction is needed afterwards.
        oTransaction = transMan.StartTransaction(m_application.ActiveDocument, cmdDisplayName)
        transMan = Nothing

        Dim oAsm As AssemblyComponentDefinition = m_application.ActiveDocument.ComponentDefinition
        ' Both arrays hold four entries (upper bound 3): indexes 0 and 1 belong to the first
        ' component and 2 and 3 to the second, matching the prompts below.
        Dim faceProxyArray(3) As FaceProxy
        Dim sPromptArray(3) As String
        Dim oHighlightSet As HighlightSet = Nothing
        ' Every pick gets its own set, kept here so that all of them are deleted when picking ends.
        Dim oHighlightSets As New List(Of HighlightSet)
        Dim I As Integer
        Dim myPlane1 As WorkPlane
        Dim myPlane2 As WorkPlane
        Dim oCompOccA As ComponentOccurrence
        Dim oCompOccB As ComponentOccurrence
        sPromptArray(0) = "Select first face of first component"
        sPromptArray(1) = "Select second face of first component"
        sPromptArray(2) = "Select first face of second component"
        sPromptArray(3) = "Select second face of second component"


        For I = 0 To 3
            ' Pick waits until a part face is chosen or the user backs out. Each pick gets its own
            ' highlight set, coloured one way for the first component's faces (I < 2) and another
            ' way for the second's.
            faceProxyArray(I) = m_application.CommandManager.Pick(SelectionFilterEnum.kPartFaceFilter, sPromptArray(I))
            oHighlightSet = m_application.ActiveDocument.CreateHighlightSet
            oHighlightSets.Add(oHighlightSet)
            If I < 2 Then oHighlightSet.Color = m_application.TransientObjects.CreateColor(0, 185, 198, 1) Else oHighlightSet.Color = m_application.TransientObjects.CreateColor(253, 185, 0, 1)

            ' A Nothing pick means the user backed out. The highlights are removed before leaving so
            ' no coloured faces remain.
            If faceProxyArray(I) Is Nothing Then
                For Each oHighlightSet In oHighlightSets
                    oHighlightSet.Clear()
                    oHighlightSet.Delete()
                Next
                m_application.ActiveDocument.Update()
                oTransaction.Abort()
                Exit Sub
            End If

            ' The face is added only after the Nothing check, so a cancelled pick leaves its set
            ' empty before everything is deleted.
            oHighlightSet.AddItem(faceProxyArray(I))
        Next I

        ' All highlights are removed before any geometry is built, and Update redraws the view
        ' without them.
        For Each oHighlightSet In oHighlightSets
            oHighlightSet.Clear()
            oHighlightSet.Delete()
        Next
        m_application.ActiveDocument.Update()

        If CheckSelections(faceProxyArray(0), faceProxyArray(1), faceProxyArray(2), faceProxyArray(3)) Then
            Dim Proxy1 As Object = Nothing
            Dim Proxy2 As Object = Nothing

            ' Only picks 0 and 3 are tested. After CheckSelections, pick 1 shares pick 0's
            ' occurrence and pick 2 shares pick 3's, so these two cover both components.
            If faceProxyArray(0).ContainingOccurrence.IsiPartMember Or faceProxyArray(0).ContainingOccurrence.IsiAssemblyMember Or faceProxyArray(3).ContainingOccurrence.IsiPartMember Or faceProxyArray(3).ContainingOccurrence.IsiAssemblyMember Then
                MessageBox.Show("MidMate doesn't currently support iParts or iAssemblies", "Information", MessageBoxButtons.OK)
                oTransaction.Abort()
                m_application.ActiveDocument.Update()
                Exit Sub
            End If

            Try
                ' Both faces of a pair already share an occurrence here. The plane is built in
                ' that part, then CreateGeometryProxy maps it into the assembly context, because
                ' the constraint is added on the top assembly.
                If faceProxyArray(0).ContainingOccurrence Is faceProxyArray(1).ContainingOccurrence Then
                    oCompOccA = faceProxyArray(0).ContainingOccurrence
                    myPlane1 = CreateMidPlaneInComp(oCompOccA, faceProxyArray(0), faceProxyArray(1))
                    oCompOccA.CreateGeometryProxy(myPlane1, Proxy1)
                Else
                    oCompOccA = FindCommonSub(faceProxyArray(0).ContainingOccurrence, faceProxyArray(1).ContainingOccurrence)
                    If Not (oCompOccA Is Nothing) Then
                        myPlane1 = CreateMidPlaneInAssy(oCompOccA.Definition, faceProxyArray(0), faceProxyArray(1))
                        oCompOccA.CreateGeometryProxy(myPlane1, Proxy1)
                    Else
                        myPlane1 = CreateMidPlaneInAssy(oAsm, faceProxyArray(0), faceProxyArray(1))
                        Proxy1 = myPlane1
                    End If
                End If

                If faceProxyArray(2).ContainingOccurrence Is faceProxyArray(3).ContainingOccurrence Then
                    oCompOccB = faceProxyArray(2).ContainingOccurrence
                    myPlane2 = CreateMidPlaneInComp(oCompOccB, faceProxyArray(2), faceProxyArray(3))
                    oCompOccB.CreateGeometryProxy(myPlane2, Proxy2)
                Else
                    oCompOccB = FindCommonSub(faceProxyArray(2).ContainingOccurrence, faceProxyArray(3).ContainingOccurrence)
                    If Not (oCompOccB Is Nothing) Then
                        myPlane2 = CreateMidPlaneInAssy(oCompOccB.Definition, faceProxyArray(2), faceProxyArray(3))
                        oCompOccB.CreateGeometryProxy(myPlane2, Proxy2)
                    Else
                        myPlane2 = CreateMidPlaneInAssy(oAsm, faceProxyArray(2), faceProxyArray(3))
                        Proxy2 = myPlane2
                    End If
                End If

                ' A zero-offset mate lays the two mid-planes onto each other, centring one pair of
                ' faces on the other.
                Dim oMateConstr As MateConstraint = oAsm.Constraints.AddMateConstraint(Proxy1, Proxy2, 0)

                Dim oFlushConstr As FlushConstraint

                ' A conflicting mate is retried as a flush, which reverses how the planes face. If
                ' that also conflicts, Yes keeps the conflicting flush and No deletes it and
                ' aborts, which also removes both work planes.
                If oMateConstr.HealthStatus = HealthStatusEnum.kInconsistentHealth Then
                    oFlushConstr = oMateConstr.ConvertToFlushConstraint(Proxy1, Proxy2, 0)
                    If oFlushConstr.HealthStatus = HealthStatusEnum.kInconsistentHealth Then

                        If MessageBox.Show("Adding this mate has caused a conflict, do you want to continue?", "Error", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                            oTransaction.End()
                            Exit Sub
                        Else
                            oFlushConstr.Delete()
                            oTransaction.Abort()
                            Exit Sub
                        End If
                    End If
                    oTransaction.End()
                Else

                    ' A healthy mate can be flipped to a flush. If the flush conflicts, Yes
                    ' converts it back to a mate, No keeps the flush, and Cancel deletes it and
                    ' aborts the whole transaction.
                    Dim myAnswer As DialogResult = MessageBox.Show("Would you like to flip the constraint?", cmdDisplayName, MessageBoxButtons.YesNo)

                    If myAnswer = DialogResult.Yes Then
                        oFlushConstr = oMateConstr.ConvertToFlushConstraint(Proxy1, Proxy2, 0)

                        If oFlushConstr.HealthStatus = HealthStatusEnum.kInconsistentHealth Then
                            Dim myAnswer2 As DialogResult = MessageBox.Show("flipping this constraint has caused a conflict, do you want to change it back?", "Error", MessageBoxButtons.YesNoCancel)

                            If myAnswer2 = DialogResult.Yes Then
                                oMateConstr = oFlushConstr.ConvertToMateConstraint(Proxy1, Proxy2, 0)
                                oTransaction.End()
                            ElseIf myAnswer2 = DialogResult.No Then
                                oTransaction.End()
                                Exit Sub
                            ElseIf myAnswer2 = DialogResult.Cancel Then
                                oFlushConstr.Delete()
                                oTransaction.Abort()
                            End If
                        Else
                            oTransaction.End()
                        End If
                    Else
                        oTransaction.End()
                    End If

                End If

            Catch ex As Exception
                MessageBox.Show("Unable to add mid planes and mate constraint to your selections.", "Error",
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Aborting undoes any plane or constraint added before the failure.
                oTransaction.Abort()
            End Try
        Else
            MessageBox.Show("Invalid selection, please try command again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oTransaction.Abort()
        End If
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Checks that each pair of faces lies on one component and that the two pairs lie on different components
    ''' </summary>
    ''' <param name="FaceProxyA">the first face proxy</param>
    ''' <param name="FaceProxyB">the second face proxy</param>
    ''' <param name="FaceProxyC">the third face proxy</param>
    ''' <param name="FaceProxyD">the fourth face proxy</param>
    ''' <returns>true if valid combination</returns>
    ''' <remarks></remarks>
    Private Function CheckSelections(ByVal FaceProxyA As FaceProxy, ByVal FaceProxyB As FaceProxy, ByVal FaceProxyC As FaceProxy, ByVal FaceProxyD As FaceProxy) As Boolean
        ' The flag starts valid and is cleared by any failed test. Faces A and B on P1 with C and
        ' D on P2 pass, but if C and D are also on P1 the third test fails. Because A and B must
        ' share an occurrence, testing A against C is enough to tell the two pairs apart.
        Dim bValid As Boolean = True

        If Not FaceProxyA.ContainingOccurrence Is FaceProxyB.ContainingOccurrence Then bValid = False
        If Not FaceProxyC.ContainingOccurrence Is FaceProxyD.ContainingOccurrence Then bValid = False
        If FaceProxyA.ContainingOccurrence Is FaceProxyC.ContainingOccurrence Then bValid = False

        Return bValid
    End Function

    ''' <summary>
    ''' searches for a common occurrence between two components.
    ''' </summary>
    ''' <param name="oCompOccA">first component</param>
    ''' <param name="oCompOccB">second component</param>
    ''' <returns>the common component</returns>
    ''' <remarks></remarks>
    Private Function FindCommonSub(ByVal oCompOccA As ComponentOccurrence, ByVal oCompOccB As ComponentOccurrence)
        ' Collects the parents of each occurrence, nearest first, without the occurrences
        ' themselves. It then returns the first parent of A that also appears in B's chain, which
        ' is A's nearest shared parent. Example: A under Sub2 under Sub1 and B directly under Sub1
        ' give [Sub2, Sub1] and [Sub1], so Sub1 is returned. When either occurrence has no
        ' parents, Nothing is returned.
        Dim sourceArray As New ArrayList
        Dim secondArray As New ArrayList
        Dim LoopVar As Boolean = True
        Dim sComp As ComponentOccurrence = oCompOccA

        Do While LoopVar
            If sComp.ParentOccurrence IsNot Nothing Then
                sourceArray.Add(sComp.ParentOccurrence)
                sComp = sComp.ParentOccurrence
            Else
                LoopVar = False
            End If
        Loop

        sComp = oCompOccB
        LoopVar = True

        Do While LoopVar
            If sComp.ParentOccurrence IsNot Nothing Then
                secondArray.Add(sComp.ParentOccurrence)
                sComp = sComp.ParentOccurrence
            Else
                LoopVar = False
            End If
        Loop
        'runs between the two nested arraylists comparing each of the components to find a common component
        'as soon as a pair which are exactly the same instance are found. it will exit the routine, returning it as
        'the first common component


        For Each item1 As ComponentOccurrence In sourceArray

            For Each item2 As ComponentOccurrence In secondArray

                If item1 Is item2 Then
                    Return item1
                End If

            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' A work plane in the component's own part, midway between the two parallel faces, so it
    ''' moves with the part.
    ''' </summary>
    Private Function CreateMidPlaneInComp(ByVal oCompOcc As ComponentOccurrence, ByVal oFace1 As FaceProxy, ByVal oFace2 As FaceProxy) As WorkPlane
        ' NativeObject gives each face in the part's own context, which is where its WorkPlanes
        ' are created.
        Dim oCompDef As PartComponentDefinition = oCompOcc.Definition
        Return oCompDef.WorkPlanes.AddByTwoPlanes(oFace1.NativeObject, oFace2.NativeObject)
    End Function

    ''' <summary>
    ''' A fixed work plane in the assembly (the only kind an assembly takes), parallel to the first
    ''' face and midway to the second.
    ''' </summary>
    Private Function CreateMidPlaneInAssy(ByVal oCompDef As AssemblyComponentDefinition, ByVal oFace1 As FaceProxy, ByVal oFace2 As FaceProxy) As WorkPlane
        ' The origin moves from face one's root point along its normal by half the normal distance
        ' to face two. Example: face one at z=0 with normal (0,0,1) and face two's root point at
        ' z=10 give a dot product of 10, a shift of 5, and an origin at z=5.
        Dim oPlane1 As Plane = oFace1.Geometry
        Dim oNormal As Vector = oPlane1.Normal.AsVector()
        Dim oShift As Vector = oNormal.Copy()
        oShift.ScaleBy(oPlane1.RootPoint.VectorTo(oFace2.Geometry.RootPoint).DotProduct(oNormal) / 2)
        Dim oOrigin As Point = oPlane1.RootPoint.Copy()
        oOrigin.TranslateBy(oShift)
        ' Both axes are built perpendicular to the normal, so the plane stays parallel to face
        ' one. The normal crossed with X is near zero when the normal lies along X, and then Y is
        ' used instead. For normal (0,0,1), the X axis is (0,1,0) and the Y axis is (-1,0,0).
        Dim oXAxis As Vector = oNormal.CrossProduct(m_application.TransientGeometry.CreateVector(1, 0, 0))
        If oXAxis.Length < 0.000001 Then oXAxis = oNormal.CrossProduct(m_application.TransientGeometry.CreateVector(0, 1, 0))
        Return oCompDef.WorkPlanes.AddFixed(oOrigin, oXAxis.AsUnitVector(), oNormal.CrossProduct(oXAxis).AsUnitVector())
    End Function

    ''' <summary>
    ''' Set at the start of each ExecuteCommand run and used by every branch that keeps or aborts
    ''' the changes.
    ''' </summary>
    Private oTransaction As Transaction

    #End Region

End Class
