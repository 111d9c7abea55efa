Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction

''' <summary>
''' The one-component selection of CopyAndReplaceComponentCommand: the pre-selected occurrence, an
''' interactive pick through the base's selection events (ComponentSelection, which
''' CopyWithConstraintsSelectionCommand uses too), and the Cancel button (m_CancelCmd) that the
''' pick's context menu offers.
''' </summary>
Public MustInherit Class ComponentSelectionCommand
    Inherits CustomCommand

    Private Const CancelCmdName As String = "Fenravia.InventorToolkit.Core.CancelSelection"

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
        SubscribeToEvent(InteractionTypeEnum.Selection)
        AddHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
        AddHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
        Try
            StartCommand()
            ' The pick is modal for the command: it waits until the user picks, presses Esc or cancels.
            Return ComponentSelection.SelectComponentOccurrence(m_interactionEvents)
        Finally
            RemoveHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
            RemoveHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
            StopCommand()
        End Try
    End Function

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
