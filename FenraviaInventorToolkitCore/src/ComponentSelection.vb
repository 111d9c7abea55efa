Imports Inventor

''' <summary>
''' Selection helpers shared by the assembly commands: one pick through a command's interaction
''' events, waited for while Windows messages keep running.
''' </summary>
Friend Module ComponentSelection

    ''' <summary>
    ''' Starts the interaction and waits for one pick of the filter's kind. Returns the picked
    ''' object, or Nothing when the interaction ends first (Esc, or a Skip/Cancel button that
    ''' stops it).
    ''' </summary>
    Friend Function WaitForSelection(ByVal interaction As InteractionEvents, ByVal filter As SelectionFilterEnum, ByVal prompt As String) As Object
        Dim picked As Object = Nothing
        Dim waiting As Boolean = True
        Dim onSelect As SelectEventsSink_OnSelectEventHandler =
            Sub(entities As ObjectsEnumerator, device As SelectionDeviceEnum, modelPosition As Point, viewPosition As Point2d, view As View)
                picked = entities.Item(1)
                interaction.Stop()
            End Sub
        Dim onTerminate As InteractionEventsSink_OnTerminateEventHandler = Sub() waiting = False

        interaction.SelectEvents.AddSelectionFilter(filter)
        interaction.SelectEvents.SingleSelectEnabled = True
        interaction.StatusBarText = prompt
        AddHandler interaction.SelectEvents.OnSelect, onSelect
        AddHandler interaction.OnTerminate, onTerminate
        interaction.Start()
        Do While waiting
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
        RemoveHandler interaction.SelectEvents.OnSelect, onSelect
        RemoveHandler interaction.OnTerminate, onTerminate
        Return picked
    End Function

    ''' <summary>Asks the user to pick a component occurrence; Nothing when the pick is abandoned.</summary>
    Friend Function SelectComponentOccurrence(ByVal interaction As InteractionEvents) As ComponentOccurrence
        Return WaitForSelection(interaction, SelectionFilterEnum.kAssemblyOccurrenceFilter, "Select a component")
    End Function

End Module
