Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction

''' <summary>
''' The one-component selection shared by the assembly commands that work on a single occurrence
''' (CopyAndReplaceComponentCommand, CopyWithConstraintsSelectionCommand): the pre-selected
''' occurrence, an interactive pick through the base's selection events, and the Cancel button
''' (m_CancelCmd) that the pick's context menu offers.
''' </summary>
Public MustInherit Class ComponentSelectionCommand
    Inherits CustomCommand

    Private Const CancelCmdName As String = "Fenravia.InventorToolkit.Core.CancelSelection"
    Private m_pickedOccurrence As ComponentOccurrence
    Private m_pickEnded As Boolean

    ''' <summary>
    ''' Lets the user pick one occurrence of the active assembly.
    ''' </summary>
    ''' <returns>The picked occurrence, or Nothing when the user pressed Esc or chose Cancel</returns>
    Protected Function SelectComponentOccurrence() As ComponentOccurrence
        ' One Cancel button serves every command; it exists already when another command made it.
        If m_CancelCmd Is Nothing Then
            Try
                m_CancelCmd = m_application.CommandManager.ControlDefinitions.Item(CancelCmdName)
            Catch
                m_CancelCmd = m_application.CommandManager.ControlDefinitions.AddButtonDefinition("Cancel", CancelCmdName, CommandTypesEnum.kQueryOnlyCmdType)
            End Try
        End If
        m_pickedOccurrence = Nothing
        m_pickEnded = False
        SubscribeToEvent(InteractionTypeEnum.Selection)
        m_selectEvents.AddSelectionFilter(SelectionFilterEnum.kAssemblyOccurrenceFilter)
        m_selectEvents.SingleSelectEnabled = True
        m_interactionEvents.StatusBarText = "Select a component"
        AddHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
        AddHandler m_interactionEvents.OnTerminate, AddressOf OnPickEnded
        AddHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
        Try
            StartCommand()
            m_interactionEvents.Start()
            ' The pick is modal for the command: wait until the user picks, presses Esc or cancels.
            Do Until m_pickEnded
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop
        Finally
            RemoveHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
            RemoveHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
            StopCommand()
        End Try
        Return m_pickedOccurrence
    End Function

    Public Overrides Sub OnSelect(ByVal justSelectedEntities As ObjectsEnumerator, ByVal selectionDevice As SelectionDeviceEnum,
                                  ByVal modelPosition As Point, ByVal viewPosition As Point2d, ByVal view As View)
        m_pickedOccurrence = TryCast(justSelectedEntities.Item(1), ComponentOccurrence)
        m_interactionEvents.Stop()
    End Sub

    Private Sub OnPickEnded()
        m_pickEnded = True
    End Sub

    ''' <summary>
    ''' Return Pre-Selected Occurrence if one exists
    ''' </summary>
    ''' <returns>Returns PreSelected occurrence if one exists, otherwise nothing</returns>
    Protected Function GetPreSelectedComponentOccurrence() As ComponentOccurrence
        Try
            Dim oAsmDoc As AssemblyDocument = m_application.ActiveDocument

            ' Only the first selected item is considered. Proxies count, so a component picked
            ' inside a sub-assembly is accepted.
            If oAsmDoc.SelectSet.Count > 0 AndAlso
                (oAsmDoc.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceObject _
                 Or oAsmDoc.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceProxyObject) Then

                Return oAsmDoc.SelectSet.Item(1)

            Else : Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Private Sub OnContextMenu(ByVal SelectionDevice As Inventor.SelectionDeviceEnum,
            ByVal AdditionalInfo As Inventor.NameValueMap,
            ByVal CmdBar As Inventor.CommandBar)

        Try
            CmdBar.Controls.AddButton(m_CancelCmd, 1)
        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    Private Sub OnCancelSelection(ByVal Context As Inventor.NameValueMap)
        'exit selection cycle and restart activation of selectionmodifiers
        Try
            Dim oCmds As Inventor.CommandManager = m_application.CommandManager

            ' Only the selection session named "InteractionEvents" is stopped. Any other active
            ' command is left running.
            If oCmds.ActiveCommand = "InteractionEvents" Then
                oCmds.StopActiveCommand()
            End If
            oCmds = Nothing
        Catch ex As Exception
            'do nothing cancel/Escape clicked
        End Try
    End Sub

End Class
