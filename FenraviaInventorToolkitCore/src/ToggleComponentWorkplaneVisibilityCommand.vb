Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.NetUtils
Imports Fenravia.Common.InventorUtils

''' <summary>
''' Ribbon command that makes the work planes and work axes of chosen assembly occurrences
''' visible in the assembly. It builds proxies of each occurrence's work geometry, selects them
''' and runs the built-in assembly visibility command on that selection.
''' </summary>
Public Class ToggleComponentWorkplaneVisibilityCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        cmdStdIcon = My.Resources.ButtonAsmVisibilityToggleSmall
        cmdLargeIcon = My.Resources.ButtonAsmVisibilityToggleLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kNonShapeEditCmdType,
                      cmdClientID,
                      cmdDescription,
                      cmdTooltip,
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kAlwaysDisplayText,
                      False)

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        ' When Level() reports False the click is ignored.
        If Level() = False Then
            Exit Sub
        End If

        ' A still-running instance is stopped before this one executes.
        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()
    End Sub

    ''' <summary>
    ''' The button stays disabled while the work runs, so a second click cannot start an
    ''' overlapping run. Any exception is swallowed, and Finally always re-enables the button.
    ''' </summary>
    Overrides Sub ExecuteCommand()

        ' Set a flag that prevents a dialog being overrun.
        ButtonDefinition.Enabled = False

        Try
            WorkGeometryVisibilityAssembly(m_application)
        Catch ex As Exception
        Finally
            ' Set a flag that enables a dialog to be shown again.
            ButtonDefinition.Enabled = True
        End Try
    End Sub

    ' Called when the command should do its processing.
    Private Sub WorkGeometryVisibilityAssembly(ByRef ThisApplication As Inventor.Application)
        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
        Dim Asmtrans As Transaction = Nothing
        Dim oView As View = ThisApplication.ActiveView
        Dim oSelSet As SelectSet = Nothing
        Dim itempCol As ObjectCollection = ThisApplication.TransientObjects.CreateObjectCollection()

        Try
            ' Interaction stays disabled and silent operation on while the work is prepared.
            ' The Finally block below restores both on every path, including Exit Sub.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
            ThisApplication.SilentOperation = True

            ' Declare variables to store selected entities.
            Dim selection As Object = Nothing
            ' The dictionary is used only as a set of occurrences, and the Byte value is never
            ' read. Adding the same occurrence twice throws. In the pick loop that lands in
            ' the message box, and in the preselection branch it aborts the whole command.
            Dim selectedCompOccDic As New Dictionary(Of ComponentOccurrence, Byte)
            Dim selectionCount = 0

            ' define objects
            Dim asmdoc As AssemblyDocument
            Dim compdef As ComponentDefinition
            Dim asmDef As AssemblyComponentDefinition

            ' instantiate objects
            asmdoc = ThisApplication.ActiveDocument
            asmDef = asmdoc.ComponentDefinition

            '===============================================================
            Dim Wplane As WorkPlane = Nothing
            Dim WplanesEnum As WorkPlanes = Nothing
            Dim WAxisEnum As WorkAxes = Nothing
            Dim Waxis As WorkAxis = Nothing
            Dim locComp As ComponentOccurrence = Nothing
            Dim NxtAxisName As String
            Dim geoProxy As Object = Nothing

            ' Get the selection set.
            oSelSet = asmdoc.SelectSet

            Dim selectedEntity As Object = Nothing
            Dim origPlVisible As Boolean = False
            Dim usercPlVisible As Boolean = False
            Dim origAxVisible As Boolean = False
            Dim usercAxVisible As Boolean = False

            ' Step 1 - Look at user selections if made
            ' Step 1b - If no selections made, let user pick
            ' Step 2 - Start a transaction - all changes are made silently
            ' Step 3 - Make the work geometry of the components visible (with visibility override)
            ' Step 4 - Re-set the available planes and axes visibility to that which was original
            ' Step 5 - End the Transaction

            ' ==========================================================================
            ' Step 1 - look at user selections if made - remember (as with any dialog)
            ' there is the possibility that they have now de-selected what was previously selected...!
            selectionCount = 0
            selection = Nothing
            ' With nothing preselected, the user picks occurrences one at a time until Esc.
            If oSelSet.Count = 0 Then ' no user selections made
                Do
                    ' Allow the position of the form to be changed.
                    ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                    ' Prompt the user to make a selection.            
                    Dim selectPrompt As String = "Select components to toggle work geometry visibility. (" & selectionCount & " selected) - hit ESC to continue..."
                    ' This selection step should be agnostic of native, derived or proxied conditions.
                    selection = ThisApplication.CommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, selectPrompt)

                    ' Pick returns Nothing when the user presses Esc, which ends picking.
                    If selection Is Nothing Then Exit Do ' <--- loop exit

                    Dim locCompOcc As ComponentOccurrence = Nothing

                    Try
                        ' CType throws for anything that is not a ComponentOccurrence. The
                        ' catch then offers to retry or cancel.
                        locCompOcc = CType(selection, ComponentOccurrence)
                        ' Add the picked occurrence to the Occurrences Dictionary
                        selectedCompOccDic.Add(locCompOcc, Nothing)
                        ' Disable the picked component
                        locCompOcc.Enabled = False
                        ''add obj to temp transient
                        itempCol.Add(selection)
                        selectionCount = selectionCount + 1 ' increment the number of items selected
                    Catch ex As Exception
                        ' Give the user the option of leaving or continuing on.
                        If MsgBox("Please select an assembly occurrence", MsgBoxStyle.OkCancel, "Work Feature Visibility") = MsgBoxResult.Cancel Then

                            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                            ' Exit Sub still runs the Finally block but skips re-selecting the
                            ' picks at the end.
                            For Each pickedOcc As ComponentOccurrence In selectedCompOccDic.Keys
                                pickedOcc.Enabled = True
                            Next
                            Exit Sub
                        End If
                        ' Try to select something else.
                        Continue Do
                    End Try

                    oView.Update()
                    selection = Nothing

                Loop
            Else
                ' SelectSet is 1-based.
                For i = 1 To oSelSet.Count
                    selectedEntity = oSelSet.Item(i)
                    If TypeOf selectedEntity Is ComponentOccurrence Then
                        ' ======= handling for a native component
                        ' Add the selectedEntity to the Occurrences Dictionary
                        selectedCompOccDic.Add(selectedEntity, Nothing)
                        itempCol.Add(selectedEntity)

                    ElseIf TypeOf selectedEntity Is ComponentOccurrenceProxy Then
                        ' ======= handling for a proxy component
                        ' Add the selectedEntity to the Occurrences Dictionary
                        selectedCompOccDic.Add(selectedEntity, Nothing)
                        itempCol.Add(selectedEntity)

                    ElseIf TypeOf selectedEntity Is Inventor.OccurrencePattern Then
                        ' ======= handling for a pattern - get pattern elements from occurrence
                        '=============CODE TO SELECT CHILDREN OF PATTERN==========
                        Dim oPatterns As OccurrencePatternElements = CType(selectedEntity, OccurrencePattern).OccurrencePatternElements
                        Dim oOccs As ComponentOccurrencesEnumerator = Nothing
                        Dim oCompOcc As Inventor.ComponentOccurrence = Nothing
                        Dim pElmntCount As Integer = 0

                        For lPatterns As Integer = 1 To oPatterns.Count
                            oOccs = oPatterns.Item(lPatterns).Occurrences
                            For Each oCompOcc In oOccs
                                ' Suppressed occurrences are skipped.
                                If oCompOcc.Suppressed = False Then
                                    ' Add the occurrence to the Occurrences Dictionary
                                    selectedCompOccDic.Add(oCompOcc, Nothing)
                                    itempCol.Add(oCompOcc)
                                    pElmntCount = pElmntCount + 1
                                End If

                            Next
                            'If we have an occurence move on to the next part 
                            If pElmntCount > 0 Then
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            ' We now have a dictionary of selected components.  In these components may be
            ' child parts - either standard or sub-assemblies.  We are now going to find
            '  their work planes and work axes and make them visible in the context of that
            '  component's occurrence.

            If selectedCompOccDic.Count = 0 Then
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                Exit Sub
            End If

            ' Before anything else, check the work plane and work axis visibility of the active document
            origPlVisible = asmdoc.ObjectVisibility.OriginWorkPlanes
            usercPlVisible = asmdoc.ObjectVisibility.UserWorkPlanes
            origAxVisible = asmdoc.ObjectVisibility.OriginWorkAxes
            usercAxVisible = asmdoc.ObjectVisibility.UserWorkAxes

            If Not origPlVisible OrElse Not usercPlVisible OrElse Not origAxVisible OrElse Not usercAxVisible Then
                ' Set the visibility to enable making work axes and planes appear when made visible
                If MsgBox("The assembly 'View -> Object Visibility' settings are currently specifying that some work geometry should be invisible in assembly context." & vbLf & vbLf &
                "Therefore any work planes or axes that are made visible by this tool may have their visibility overridden (turned off)by the 'View -> Object Visibility' setting," &
                " requiring you to manually change this on in order to view them." & vbLf & vbLf &
                "Change the setting to allow work planes and axes to be visible in this assembly?", MsgBoxStyle.YesNo, cmdDisplayName) = MsgBoxResult.Yes Then

                    ' Overwriting the saved values makes the restore after the loop keep all
                    ' four flags on.
                    origPlVisible = True ' setting for above
                    usercPlVisible = True ' setting for above
                    origAxVisible = True ' setting for below
                    usercAxVisible = True ' setting for below
                    asmdoc.ObjectVisibility.OriginWorkAxes = True
                    asmdoc.ObjectVisibility.UserWorkAxes = True
                    asmdoc.ObjectVisibility.OriginWorkPlanes = True
                    asmdoc.ObjectVisibility.UserWorkPlanes = True

                End If
            End If


            ' All further changes fall inside the transaction returned here, which is closed
            ' by PerformanceFinish below.
            Asmtrans = Common.InventorUtils.CommonInventor.PerformanceStart(asmdoc, ThisApplication, cmdDisplayName, False)


            'ASSEMBLY TRANSACTION
            Dim oPanes As BrowserPanes = asmdoc.BrowserPanes

            ' Clear selection set
            oSelSet.Clear()

            Dim kvp As KeyValuePair(Of ComponentOccurrence, Byte)
            For Each kvp In selectedCompOccDic
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
                Dim itemProxyCol As ObjectCollection = ThisApplication.TransientObjects.CreateObjectCollection()
                'for each child of component object
                'make the object visible and get the workplane and work axis
                locComp = kvp.Key
                ' Re-enables the occurrence that was disabled when it was picked.
                locComp.Enabled = True

                compdef = locComp.Definition
                WplanesEnum = compdef.WorkPlanes
                WAxisEnum = compdef.WorkAxes


                'For Work planes get the workplane proxy
                For Each Wplane In WplanesEnum

                    ' Proxies place the definition's work features in the context of this
                    ' occurrence, and these are what get selected in the assembly.
                    locComp.CreateGeometryProxy(Wplane, geoProxy)
                    Dim wpProxy As WorkPlaneProxy = TryCast(geoProxy, WorkPlaneProxy)
                    ' Anything that does not cast to a WorkPlaneProxy is skipped.
                    If TypeOf wpProxy Is WorkPlaneProxy AndAlso wpProxy IsNot Nothing Then ' is a workplane proxy
                        'set control back to user
                        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                        itemProxyCol.Add(wpProxy)
                        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
                    End If
                Next
                For Each Waxis In WAxisEnum
                    NxtAxisName = Waxis.Name

                    locComp.CreateGeometryProxy(Waxis, geoProxy)
                    Dim waProxy As WorkAxisProxy = TryCast(geoProxy, WorkAxisProxy)
                    ' Anything that does not cast to a WorkAxisProxy is skipped.
                    If TypeOf waProxy Is WorkAxisProxy AndAlso waProxy IsNot Nothing Then ' is a work axis proxy
                        'set control back to user
                        ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                        itemProxyCol.Add(waProxy)
                        ThisApplication.UserInterfaceManager.UserInteractionDisabled = True
                    End If
                Next

                'set transient to user
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
                ' The built-in command acts on the current selection, so it runs once per
                ' occurrence on that occurrence's proxies. The selection is then cleared
                ' before the next occurrence.
                oSelSet.SelectMultiple(itemProxyCol)
                'execute the control to change work geometry visibility

                ThisApplication.CommandManager.ControlDefinitions("AssemblyVisibilityCtxCmd").Execute()
                'clear the select set
                oSelSet.Clear()
                ThisApplication.UserInterfaceManager.UserInteractionDisabled = True

            Next

            ' Writes back the saved flags, or all True if the user agreed to change them.
            asmdoc.ObjectVisibility.OriginWorkAxes = origAxVisible
            asmdoc.ObjectVisibility.UserWorkAxes = usercAxVisible
            asmdoc.ObjectVisibility.OriginWorkPlanes = origPlVisible
            asmdoc.ObjectVisibility.UserWorkPlanes = usercPlVisible

            ' Finishing after the restore keeps the flag changes inside the same transaction.
            Call CommonInventor.PerformanceFinish(Asmtrans, ThisApplication)

        Catch ex As Exception
            ' Prevent a crash, tell the user and exit the command.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, cmdDisplayName)
        Finally
            ' Hands control back to the user and turns silent mode off on every path.
            ThisApplication.UserInterfaceManager.UserInteractionDisabled = False
            ThisApplication.SilentOperation = False
            Try
                ' Ends any transaction still open after an error. When none is open, the
                ' resulting exception is ignored.
                ThisApplication.TransactionManager.CurrentTransaction.End()
            Catch ex As Exception
                ' ignore
            End Try
        End Try

        ' Re-selects the user's picks or preselection. This runs only when the Try block
        ' finishes without Exit Sub.
        oSelSet.SelectMultiple(itempCol)
        oView.Update()

    End Sub
End Class
