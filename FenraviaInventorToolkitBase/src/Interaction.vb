Namespace Interaction

    ''' <summary>The kinds of interaction a command subscribes to.</summary>
    Public Enum InteractionTypeEnum
        ''' <summary>Picking objects through select events; 008 calls it kObjectSelectionInteraction.</summary>
        Selection = 1
        kObjectSelectionInteraction = Selection
    End Enum

End Namespace
