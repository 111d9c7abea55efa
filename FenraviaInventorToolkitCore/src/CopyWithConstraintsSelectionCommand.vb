' Copies a component occurrence in the active assembly and rebuilds its mate, flush, angle,
' tangent and insert constraints on the copy, asking the user to pick the new partner geometry for
' each one. ExecuteCommand takes the occurrence from the current selection or from an interactive
' pick, then walks its constraints. For each one, a Copy*Constraint method highlights the original
' geometry and waits for a pick through SelectConstraintGeometry. It stores that pick, the
' constraint's own-side entity and its value in a ClsMCConstraintSaver. Only after every
' constraint has been visited is the new occurrence added and the constraints recreated, inside
' one transaction that CWCExit commits or aborts. The fields selectionCatcher, selectSkip and
' selectCancel carry each pick, and the Skip and Cancel context-menu choices, from the event
' handlers back to the waiting loop.
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Relies on the base CustomCommand for m_application, m_interactionEvents, m_commandIsRunning and
''' the button set-up; the pick state lives in instance fields, which ExecuteCommand resets at its
''' start.
''' </summary>
Public Class CopyWithConstraintsSelectionCommand
    Inherits CustomCommand

    ' class constructor
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application)
        MyBase.New()
        cmdStdIcon = My.Resources.ico16MCCopyWithConstraints
        cmdLargeIcon = My.Resources.ico32MCCopyWithConstraints
        clientID = cmdClientID

        ' kShapeEditCmdType registers the ribbon button as a command that edits the model, with
        ' its text always shown next to the icon.
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName,
                     CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip,
                     cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
        ' The context-menu buttons of a running pick: Skip leaves out the current constraint,
        ' Cancel ends the command.
        m_SkipCmd = inventorApp.CommandManager.ControlDefinitions.AddButtonDefinition("Skip", cmdInternalName & ".Skip", CommandTypesEnum.kQueryOnlyCmdType, cmdClientID)
        ' The internal names are built from cmdInternalName with a suffix, so each stays unique to
        ' this command; kQueryOnlyCmdType registers them as commands that do not edit the model.
        m_CancelCmd = inventorApp.CommandManager.ControlDefinitions.AddButtonDefinition("Cancel", cmdInternalName & ".Cancel", CommandTypesEnum.kQueryOnlyCmdType, cmdClientID)
        ' These handlers only set flags and stop the running pick; ExecuteCommand and the Copy
        ' methods react to the flags once the pick returns.
        AddHandler m_SkipCmd.OnExecute, AddressOf OnSkipSelection
        AddHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
    End Sub

    ' define the behavior of the custom command when clicked
    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        ' Level() gates the command; a click while the command is already running stops it instead
        ' of starting a second copy.
        If Level() Then
            If m_commandIsRunning Then
                StopCommand()
                Return
            End If
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        Try
            ' Clears state left from a previous run, so an old pick, proxy or Skip/Cancel flag
            ' cannot leak into this one.
            selectionCatcher = Nothing
            oSubAssyOcc = Nothing
            selectSkip = False
            selectCancel = False
            ' Only assemblies hold occurrences and constraints to copy; with no open document, or
            ' a part or drawing, the command ends here before any transaction starts.
            If (m_application.ActiveDocument Is Nothing OrElse m_application.ActiveDocument.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject) Then
                MessageBox.Show("You need to be editing an assembly to use this tool.")
                Return
            End If
            Dim oAssyCompDef As AssemblyComponentDefinition
            oAssyCompDef = m_application.ActiveDocument.ComponentDefinition
            ' A component already selected before the click is used as it is; otherwise the user
            ' picks one, with Cancel available on the context menu.
            selectionCatcher = GetPreSelectedComponentOccurrence()
            If selectionCatcher Is Nothing Then
                SelectComponentOccurrence()
            End If
            ' Cancel during the pick sets selectSkip, and an empty pick leaves selectionCatcher as
            ' Nothing; either one ends the command here.
            If selectSkip = True Or selectionCatcher Is Nothing Then
                selectSkip = False
                CWCExit(True)
                Return
            End If
            Dim oTransManager As TransactionManager
            oTransManager = m_application.TransactionManager
            ' One transaction covers the added occurrence and all recreated constraints, so the
            ' whole copy becomes one undo step or is rolled back as a whole by CWCExit(True).
            oTransaction = oTransManager.StartTransaction(m_application.ActiveDocument, "CopyWithConstraints")
            Dim oCompOcc As ComponentOccurrence
            ' For an occurrence picked inside a sub-assembly, the constraints belong to the native
            ' occurrence in the sub-assembly's definition, so that occurrence is the one copied;
            ' the proxy is kept in oSubAssyOcc so HighlightConstraint can show the geometry in the
            ' top assembly.
            If selectionCatcher.type = ObjectTypeEnum.kComponentOccurrenceProxyObject Then
                oCompOcc = CType(selectionCatcher, Inventor.ComponentOccurrenceProxy).NativeObject
                oSubAssyOcc = selectionCatcher
            Else
                oCompOcc = selectionCatcher
            End If
            Dim oConstraint As AssemblyConstraint
            Dim oConstraintsArrayList As New ArrayList
            ' An occurrence with no constraints has nothing to copy, so the transaction is aborted
            ' and no occurrence is added.
            If oCompOcc.Constraints.Count > 0 Then
                For Each oConstraint In oCompOcc.Constraints
                    ' Cancel from the context menu sets selectCancel through CWCExit, which has
                    ' already aborted the transaction, so leaving here needs no further clean-up.
                    If selectCancel = True Then
                        Exit Sub
                    End If
                    ' Each Copy method blocks on a user pick and returns a saver, or Nothing when
                    ' the user skips; constraint types not listed here are left out of the copy.
                    ' Example: a part with one mate and one flush gives two picks and two list
                    ' entries.
                    Select Case oConstraint.Type
                        Case ObjectTypeEnum.kMateConstraintObject
                            oConstraintsArrayList.Add(CopyMateConstraint(oConstraint, oCompOcc))
                        Case ObjectTypeEnum.kFlushConstraintObject
                            oConstraintsArrayList.Add(CopyFlushConstraint(oConstraint, oCompOcc))
                        Case ObjectTypeEnum.kAngleConstraintObject
                            oConstraintsArrayList.Add(CopyAngleConstraint(oConstraint, oCompOcc))
                        Case ObjectTypeEnum.kTangentConstraintObject
                            oConstraintsArrayList.Add(CopyTangentConstraint(oConstraint, oCompOcc))
                        Case ObjectTypeEnum.kInsertConstraintObject
                            oConstraintsArrayList.Add(CopyInsertConstraint(oConstraint, oCompOcc))
                    End Select
                Next
                ' A Cancel during the last constraint's pick is only seen here, after the loop.
                If selectCancel = True Then Exit Sub
            Else
                CWCExit(True)
                MessageBox.Show("No constraints were found associated with this part, unable to copy.")
                Return
            End If

            Dim oTransGeo As Matrix
            ' CreateMatrix returns an identity matrix, so the copy is placed at the assembly
            ' origin and only the recreated constraints position it.
            oTransGeo = m_application.TransientGeometry.CreateMatrix()
            Dim oCopiedOcc As ComponentOccurrence
            Dim oTmpDoc As Document
            oTmpDoc = oCompOcc.Definition.Document
            ' The copy is a new occurrence of the same file, added by its full document name.
            oCopiedOcc = oAssyCompDef.Occurrences.Add(oTmpDoc.FullDocumentName, oTransGeo)

            Try
                For Each savedConstraint As ClsMCConstraintSaver In oConstraintsArrayList
                    ' Skipped constraints were stored as Nothing and are not recreated.
                    If savedConstraint Is Nothing = False Then
                        ' Entity1 is the user's pick in the active assembly; Entity2 is the
                        ' original's own-side geometry remapped onto the copy. The numeric Value
                        ' of the original offset, angle or distance parameter is passed, so the
                        ' copy gets a fixed value with no link to the source parameter.
                        Select Case savedConstraint.ConstraintEnum
                            Case ObjectTypeEnum.kMateConstraintObject
                                oAssyCompDef.Constraints.AddMateConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.Parameter.Value)
                            Case ObjectTypeEnum.kFlushConstraintObject
                                oAssyCompDef.Constraints.AddFlushConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.Parameter.Value)
                            Case ObjectTypeEnum.kAngleConstraintObject
                                ' Each case passes the saved solution type. Only the reference-vector
                                ' case also passes the picked reference vector.
                                Select Case savedConstraint.SolutionEnum
                                    Case AngleConstraintSolutionTypeEnum.kReferenceVectorSolution
                                        oAssyCompDef.Constraints.AddAngleConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.Parameter.Value, AngleConstraintSolutionTypeEnum.kReferenceVectorSolution, savedConstraint.RefVector)
                                    Case AngleConstraintSolutionTypeEnum.kDirectedSolution
                                        oAssyCompDef.Constraints.AddAngleConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.Parameter.Value, AngleConstraintSolutionTypeEnum.kDirectedSolution)
                                    Case AngleConstraintSolutionTypeEnum.kUndirectedSolution
                                        oAssyCompDef.Constraints.AddAngleConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.Parameter.Value, AngleConstraintSolutionTypeEnum.kUndirectedSolution)
                                End Select
                            Case ObjectTypeEnum.kTangentConstraintObject
                                oAssyCompDef.Constraints.AddTangentConstraint(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.InsideTan, savedConstraint.Parameter.Value)
                            Case ObjectTypeEnum.kInsertConstraintObject
                                ' AddInsertConstraint2 takes the lock-rotation flag in addition to
                                ' axes-opposed and distance.
                                oAssyCompDef.Constraints.AddInsertConstraint2(savedConstraint.Entity1, GetExistingGeomOnNewOcc(oCompOcc, oCopiedOcc, savedConstraint.Entity2), savedConstraint.AxesOpposed, savedConstraint.Parameter.Value, savedConstraint.LockRotation)
                        End Select
                    End If
                Next
            Catch ex As Exception
                ' Any failure while adding constraints aborts the transaction, which also removes
                ' the occurrence added above.
                CWCExit(True)
                Exit Sub
            End Try
            ' Reached only when every saved constraint was added without error; the transaction is
            ' committed.
            CWCExit(False)
        Catch
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Highlights the mate's geometry and waits for the user to pick the new partner entity.
    ''' Returns a saver holding that pick as Entity1, this occurrence's side of the mate as Entity2
    ''' and the Offset parameter, or Nothing on Skip. Finally clears selectionCatcher so the next
    ''' prompt starts with no pick.
    ''' </summary>
    Private Function CopyMateConstraint(ByVal oConstraint As AssemblyConstraint, ByVal oCompOcc As ComponentOccurrence)
        Dim oHighlightSet As Inventor.HighlightSet = Nothing
        Dim oCopiedConstraint As New ClsMCConstraintSaver(ObjectTypeEnum.kMateConstraintObject)
        Try
            oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
            HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
            SelectConstraintGeometry("Complete Mate Constraint")
            ' Skip is one-shot: the flag is cleared here so the next constraint is prompted
            ' normally. Cancel also sets selectSkip, so this path returns Nothing for it too.
            If selectSkip = True Then
                oCopiedConstraint = Nothing
                selectSkip = False
                Exit Try
            End If
            oCopiedConstraint.Entity1 = selectionCatcher
            ' A constraint joins two entities, and the side belonging to oCompOcc is the one that
            ' must move to the copy. Example: if OccurrenceTwo is oCompOcc, EntityTwo is kept.
            If oConstraint.OccurrenceOne Is oCompOcc Then
                oCopiedConstraint.Entity2 = oConstraint.EntityOne
            Else
                oCopiedConstraint.Entity2 = oConstraint.EntityTwo
            End If
            Dim oMateConstraint As MateConstraint
            oMateConstraint = oConstraint
            oCopiedConstraint.Parameter = oMateConstraint.Offset
            oHighlightSet.Clear()
            Exit Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            oHighlightSet.Clear()
            selectionCatcher = Nothing
        End Try
        Return oCopiedConstraint
    End Function

    ''' <summary>
    ''' Same flow as CopyMateConstraint, for a flush constraint, storing its Offset parameter.
    ''' </summary>
    Private Function CopyFlushConstraint(ByVal oConstraint As AssemblyConstraint, ByVal oCompOcc As ComponentOccurrence)
        Dim oHighlightSet As Inventor.HighlightSet = Nothing
        Dim oCopiedConstraint As New ClsMCConstraintSaver(ObjectTypeEnum.kFlushConstraintObject)
        Try
            oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
            HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
            SelectConstraintGeometry("Complete Mate Constraint")
            If selectSkip = True Then
                oCopiedConstraint = Nothing
                selectSkip = False
                Exit Try
            End If
            oCopiedConstraint.Entity1 = selectionCatcher
            If oConstraint.OccurrenceOne Is oCompOcc Then
                oCopiedConstraint.Entity2 = oConstraint.EntityOne
            Else
                oCopiedConstraint.Entity2 = oConstraint.EntityTwo
            End If
            Dim oFlushConstraint As FlushConstraint
            oFlushConstraint = oConstraint
            oCopiedConstraint.Parameter = oFlushConstraint.Offset
            oHighlightSet.Clear()
            Exit Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            oHighlightSet.Clear()
            selectionCatcher = Nothing
        End Try
        Return oCopiedConstraint
    End Function

    ''' <summary>
    ''' Same flow for an insert constraint, saving its Distance parameter along with the AxesOpposed
    ''' and LockRotation flags.
    ''' </summary>
    Private Function CopyInsertConstraint(ByVal oConstraint As AssemblyConstraint, ByVal oCompOcc As ComponentOccurrence)
        Dim oHighlightSet As Inventor.HighlightSet = Nothing
        Dim oCopiedConstraint As New ClsMCConstraintSaver(ObjectTypeEnum.kInsertConstraintObject)
        Try
            oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
            HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
            SelectConstraintGeometry("Complete Insert Constraint")
            If selectSkip = True Then
                oCopiedConstraint = Nothing
                selectSkip = False
                Exit Try
            End If
            oCopiedConstraint.Entity1 = selectionCatcher
            If oConstraint.OccurrenceOne Is oCompOcc Then
                oCopiedConstraint.Entity2 = oConstraint.EntityOne
            Else
                oCopiedConstraint.Entity2 = oConstraint.EntityTwo
            End If
            Dim oInsertCons As InsertConstraint
            oInsertCons = oConstraint
            oCopiedConstraint.Parameter = oInsertCons.Distance
            oCopiedConstraint.AxesOpposed = oInsertCons.AxesOpposed
            oCopiedConstraint.LockRotation = oInsertCons.LockRotation
            oHighlightSet.Clear()
            Exit Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            oHighlightSet.Clear()
            selectionCatcher = Nothing
        End Try
        Return oCopiedConstraint
    End Function

    ''' <summary>
    ''' Same flow for a tangent constraint, saving its Offset parameter and its InsideTangency flag.
    ''' </summary>
    Private Function CopyTangentConstraint(ByVal oConstraint As AssemblyConstraint, ByVal oCompOcc As ComponentOccurrence)
        Dim oHighlightSet As Inventor.HighlightSet = Nothing
        Dim oCopiedConstraint As New ClsMCConstraintSaver(ObjectTypeEnum.kTangentConstraintObject)
        Try
            oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
            HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
            SelectConstraintGeometry("Complete Tangent Constraint")
            If selectSkip = True Then
                oCopiedConstraint = Nothing
                selectSkip = False
                Exit Try
            End If
            oCopiedConstraint.Entity1 = selectionCatcher
            If oConstraint.OccurrenceOne Is oCompOcc Then
                oCopiedConstraint.Entity2 = oConstraint.EntityOne
            Else
                oCopiedConstraint.Entity2 = oConstraint.EntityTwo
            End If
            Dim oTangentCons As TangentConstraint
            oTangentCons = oConstraint
            oCopiedConstraint.Parameter = oTangentCons.Offset
            oCopiedConstraint.InsideTan = oTangentCons.InsideTangency
            oHighlightSet.Clear()
            Exit Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            oHighlightSet.Clear()
            selectionCatcher = Nothing
        End Try
        Return oCopiedConstraint
    End Function

    ''' <summary>
    ''' Branches on the original solution type and records it in SolutionEnum, so ExecuteCommand
    ''' calls the matching AddAngleConstraint form. The reference-vector case needs two picks: first
    ''' the partner entity, then the reference vector.
    ''' </summary>
    Private Function CopyAngleConstraint(ByVal oConstraint As AssemblyConstraint, ByVal oCompOcc As ComponentOccurrence)
        Dim oHighlightSet As Inventor.HighlightSet = Nothing
        Dim oCopiedConstraint As New ClsMCConstraintSaver
        Dim oAngleCons As AngleConstraint
        oAngleCons = oConstraint
        oCopiedConstraint.ConstraintEnum = ObjectTypeEnum.kAngleConstraintObject
        If oAngleCons.SolutionType = AngleConstraintSolutionTypeEnum.kReferenceVectorSolution Then
            Try
                oCopiedConstraint.SolutionEnum = AngleConstraintSolutionTypeEnum.kReferenceVectorSolution
                oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
                ' The original reference vector entity is highlighted as well, so the user can see
                ' which vector to pick second.
                HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc, oAngleCons.ReferenceVectorEntity)
                SelectConstraintGeometry("Complete Angle Constrain")
                If selectSkip = True Then
                    oCopiedConstraint = Nothing
                    selectSkip = False
                    Exit Try
                End If
                oCopiedConstraint.Entity1 = selectionCatcher
                ' A Skip on either of the two picks drops the whole constraint.
                SelectConstraintGeometry("Complete Angle Constrain")
                If selectSkip = True Then
                    oCopiedConstraint = Nothing
                    selectSkip = False
                    Exit Try
                End If
                oCopiedConstraint.RefVector = selectionCatcher
                If oConstraint.OccurrenceOne Is oCompOcc Then
                    oCopiedConstraint.Entity2 = oConstraint.EntityOne
                Else
                    oCopiedConstraint.Entity2 = oConstraint.EntityTwo
                End If
                Dim oAngleConstraint1 As AngleConstraint
                oAngleConstraint1 = oConstraint
                oCopiedConstraint.Parameter = oAngleConstraint1.Angle
                oHighlightSet.Clear()
                Exit Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                oHighlightSet.Clear()
                selectionCatcher = Nothing
            End Try

        ElseIf oAngleCons.SolutionType = AngleConstraintSolutionTypeEnum.kUndirectedSolution Then
            Try
                oCopiedConstraint.SolutionEnum = AngleConstraintSolutionTypeEnum.kUndirectedSolution
                oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
                HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
                SelectConstraintGeometry("Complete Angle Constrain")
                If selectSkip = True Then
                    oCopiedConstraint = Nothing
                    selectSkip = False
                    Exit Try
                End If
                oCopiedConstraint.Entity1 = selectionCatcher
                If oConstraint.OccurrenceOne Is oCompOcc Then
                    oCopiedConstraint.Entity2 = oConstraint.EntityOne
                Else
                    oCopiedConstraint.Entity2 = oConstraint.EntityTwo
                End If
                Dim oAngleConstraint As AngleConstraint
                oAngleConstraint = oConstraint
                oCopiedConstraint.Parameter = oAngleConstraint.Angle
                oHighlightSet.Clear()
                Exit Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                oHighlightSet.Clear()
                selectionCatcher = Nothing
            End Try

        ElseIf oAngleCons.SolutionType = AngleConstraintSolutionTypeEnum.kDirectedSolution Then
            Try
                oCopiedConstraint.SolutionEnum = AngleConstraintSolutionTypeEnum.kDirectedSolution
                oHighlightSet = m_application.ActiveDocument.CreateHighlightSet()
                HighlightConstraint(oHighlightSet, oCompOcc, oConstraint, oSubAssyOcc)
                SelectConstraintGeometry("Complete Angle Constrain")
                If selectSkip = True Then
                    oCopiedConstraint = Nothing
                    selectSkip = False
                    Exit Try
                End If
                oCopiedConstraint.Entity1 = selectionCatcher
                If oConstraint.OccurrenceOne Is oCompOcc Then
                    oCopiedConstraint.Entity2 = oConstraint.EntityOne
                Else
                    oCopiedConstraint.Entity2 = oConstraint.EntityTwo
                End If
                Dim oAngleConstraint As AngleConstraint
                oAngleConstraint = oConstraint
                oCopiedConstraint.Parameter = oAngleConstraint.Angle
                oHighlightSet.Clear()
                Exit Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                oHighlightSet.Clear()
                selectionCatcher = Nothing
            End Try
        End If
        Return oCopiedConstraint
    End Function

    ''' <summary>
    ''' Maps a geometry proxy seen through the original occurrence onto the same geometry seen
    ''' through the copy. NativeObject gives the underlying geometry, and CreateGeometryProxy writes
    ''' the new proxy into oTmpObj by reference. When the copy has sub-occurrences, the one whose
    ''' display name equals that of oObj's containing occurrence is used. With no match oTmpObj
    ''' stays oObj, and with several matches the last one wins.
    ''' </summary>
    Private Function GetExistingGeomOnNewOcc(ByVal oCompOcc As ComponentOccurrence, ByVal oCopiedOcc As ComponentOccurrence, ByVal oObj As Object)
        Dim oTmpObj As Object
        Dim oSubObj As Object
        oTmpObj = oObj
        oSubObj = oTmpObj.NativeObject
        If oCopiedOcc.SubOccurrences.Count <> 0 Then
            Dim oSubCompOcc As ComponentOccurrence
            For Each oSubCompOcc In oCopiedOcc.SubOccurrences
                If oSubCompOcc._DisplayName = oObj.ContainingOccurrence._DisplayName Then
                    oSubCompOcc.CreateGeometryProxy(oSubObj, oTmpObj)
                End If
            Next
        Else
            oCopiedOcc.CreateGeometryProxy(oSubObj, oTmpObj)
        End If
        Return oTmpObj
    End Function

    ''' <summary>
    ''' Adds Cancel as the first entry of the right-click menu while the occurrence is being picked;
    ''' errors from the menu are ignored so they cannot break the pick.
    ''' </summary>
    Private Sub OnContextMenu(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CmdBar As CommandBar)
        Try
            CmdBar.Controls.AddButton(m_CancelCmd, 1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same menu for constraint picks, with Skip added in second place.
    ''' </summary>
    Private Sub OnContextMenuWithSkip(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CmdBar As CommandBar)
        Try
            CmdBar.Controls.AddButton(m_CancelCmd, 1)
            CmdBar.Controls.AddButton(m_SkipCmd, 2)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stops the running InteractionEvents command so the waiting pick returns, and sets selectSkip
    ''' so the Copy method in progress returns Nothing. CWCExit then sets selectCancel and aborts
    ''' the transaction, which ends the constraint loop at its next check.
    ''' </summary>
    Private Sub OnCancelSelection(ByVal Context As NameValueMap)
        Try
            Dim oComMan As Inventor.CommandManager
            oComMan = m_application.CommandManager
            If oComMan.ActiveCommand = "InteractionEvents" Then
                oComMan.StopActiveCommand()
            End If
            oComMan = Nothing
            selectSkip = True
            CWCExit(True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' selectCancel is set on every call, commit included, so the flag also marks that the run has
    ''' ended; with no transaction started, only the flag changes.
    ''' </summary>
    Protected Sub CWCExit(ByVal abort As Boolean)
        selectCancel = True
        If Not oTransaction Is Nothing Then
            If abort = True Then
                oTransaction.Abort()
            Else
                oTransaction.End()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Highlights both entities of the constraint, and oRefEnt if given. Without oTopCompOcc the
    ''' entities are added as they are. With it, each entity's NativeObject is wrapped as a proxy
    ''' through oTopCompOcc, so geometry taken from inside the sub-assembly is shown through the
    ''' occurrence the user picked in the active assembly.
    ''' </summary>
    Protected Sub HighlightConstraint(ByVal oHighlightSet As HighlightSet, ByVal oCompOcc As ComponentOccurrence, ByVal oConstraint As AssemblyConstraint, Optional ByVal oTopCompOcc As Inventor.ComponentOccurrenceProxy = Nothing, Optional ByVal oRefEnt As Object = Nothing)
        If oTopCompOcc Is Nothing Then
            ' The colour is set before any item is added; 253, 185, 0 with opacity 1.0 gives a
            ' solid orange.
            oHighlightSet.Color = m_application.TransientObjects.CreateColor(253, 185, 0, 1.0)
            oHighlightSet.AddItem(oConstraint.EntityOne)
            oHighlightSet.AddItem(oConstraint.EntityTwo)
            If oRefEnt Is Nothing = False Then
                oHighlightSet.AddItem(oRefEnt)
            End If
        Else
            Dim oTmpObj As Object
            Dim oTmpObj2 As Object = Nothing
            'EntityOne
            oTmpObj = oConstraint.EntityOne.NativeObject
            ' oTmpObj2 is overwritten by each CreateGeometryProxy call and added right after, so
            ' reusing it for the next entity does not change items already in the set.
            oTopCompOcc.CreateGeometryProxy(oTmpObj, oTmpObj2)
            oHighlightSet.Color = m_application.TransientObjects.CreateColor(253, 185, 0, 1.0)
            oHighlightSet.AddItem(oTmpObj2)
            'EntityTwo
            oTmpObj = oConstraint.EntityTwo.NativeObject
            oTopCompOcc.CreateGeometryProxy(oTmpObj, oTmpObj2)
            oHighlightSet.AddItem(oTmpObj2)
            'RefEnt
            If oRefEnt Is Nothing = False Then
                oTmpObj = oRefEnt.NativeObject
                oTopCompOcc.CreateGeometryProxy(oTmpObj, oTmpObj2)
                oHighlightSet.AddItem(oTmpObj2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first item of the active assembly's selection when it is an occurrence or
    ''' occurrence proxy, otherwise Nothing. AndAlso binds tighter than Or, so the proxy test runs
    ''' even on an empty selection; there Item(1) throws and the Catch returns Nothing.
    ''' </summary>
    Protected Function GetPreSelectedComponentOccurrence() As ComponentOccurrence
        Dim oTmpOcc As ComponentOccurrence
        Try
            Dim oAssemblyDoc As AssemblyDocument = m_application.ActiveDocument
            If oAssemblyDoc.SelectSet.Count > 0 AndAlso
                            oAssemblyDoc.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceObject Or
                            oAssemblyDoc.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceProxyObject Then

                oTmpOcc = oAssemblyDoc.SelectSet.Item(1)
            Else
                oTmpOcc = Nothing
            End If
        Catch ex As Exception
            oTmpOcc = Nothing
        End Try
        Return oTmpOcc
    End Function

    ' The current pick, the chosen occurrence when it is a proxy, and the state of the running pick.
    Private clientID As String
    ''' <summary>
    ''' Holds the latest pick as Object, since the constraint picks accept any entity; each Copy
    ''' method clears it in its Finally.
    ''' </summary>
    Private selectionCatcher As Object
    Private oSubAssyOcc As ComponentOccurrenceProxy
    ''' <summary>
    ''' Set by both Skip and Cancel; each reader resets it after use, so it affects a single pick.
    ''' </summary>
    Private selectSkip As Boolean
    ''' <summary>
    ''' Set only by CWCExit and reset at the start of ExecuteCommand; the constraint loop checks it
    ''' to stop early.
    ''' </summary>
    Private selectCancel As Boolean
    ''' <summary>
    ''' Started in ExecuteCommand and finished by CWCExit, either committed or aborted.
    ''' </summary>
    Private oTransaction As Transaction

    ''' <summary>Asks the user for the occurrence to copy; the pick lands in selectionCatcher.</summary>
    Private Sub SelectComponentOccurrence()
        ' The context-menu handler is attached only for the duration of this pick, so the Cancel
        ' entry appears only while it waits; this step offers no Skip.
        SubscribeToEvent(Base.Interaction.InteractionTypeEnum.Selection)
        AddHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
        selectionCatcher = ComponentSelection.SelectComponentOccurrence(m_interactionEvents)
        RemoveHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
    End Sub

    ''' <summary>
    ''' Asks the user for the partner geometry of the highlighted constraint; the pick lands in
    ''' selectionCatcher, and Skip on the context menu sets selectSkip instead.
    ''' </summary>
    Private Sub SelectConstraintGeometry(ByVal prompt As String)
        SubscribeToEvent(Base.Interaction.InteractionTypeEnum.Selection)
        AddHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenuWithSkip
        ' kAllEntitiesFilter allows any entity type, so the partner may be a face, edge, axis or
        ' other geometry.
        selectionCatcher = ComponentSelection.WaitForSelection(m_interactionEvents, SelectionFilterEnum.kAllEntitiesFilter, prompt)
        ' Removed again so the Skip and Cancel entries do not stay on context menus after the
        ' pick.
        RemoveHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenuWithSkip
    End Sub

    Private Sub OnSkipSelection(ByVal Context As NameValueMap)
        selectSkip = True
        ' Stopping the interaction ends the pending pick, so the waiting Copy method resumes and
        ' finds selectSkip set.
        If m_interactionEvents IsNot Nothing Then m_interactionEvents.Stop()
    End Sub

End Class
