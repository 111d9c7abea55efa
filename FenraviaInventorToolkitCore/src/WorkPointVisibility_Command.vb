' Defines the On and Off toolbar commands for work points. Each constructor assigns its icons and
' registers a button through CreateButton. On a press, ButtonDefinition_OnExecute checks Level(),
' stops a session flagged as running, and calls ExecuteCommand. ExecuteCommand passes the Inventor
' application and a Boolean to WorkpointVisibilityCommand.WorkPointVisibility, with True from the
' On class and False from the Off class. Icons, prompt text and that argument are the only
' differences between the two.
Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction
Imports Fenravia.Common.NetUtils

Public Class WorkPointVisibilityOnCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        ' Icons come first because CreateButton takes these fields as its image arguments.
        cmdStdIcon = My.Resources.ButtonVisibilityPointsOnSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityPointsOnLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Work Points to turn on in one operation...",
                      "Select which Work Points to turn on in one operation...",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode,
                      False)

    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        ' A False result from Level() stops the press before anything runs.
        If Level() = False Then
            Exit Sub
        End If

        ' A session still flagged as running is stopped so that the one-shot call does not begin
        ' alongside it.
        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()

    End Sub

    Overrides Sub ExecuteCommand()
        WorkpointVisibilityCommand.WorkPointVisibility(m_application, True)
    End Sub
End Class

Public Class WorkPointVisibilityOffCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        cmdStdIcon = My.Resources.ButtonVisibilityPointsOffSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityPointsOffLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Work Points to turn off in one operation...",
                      "Select which Work Points to turn off in one operation...",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode,
                      False)

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        If Level() = False Then
            Exit Sub
        End If

        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()

    End Sub


    Overrides Sub ExecuteCommand()
        ' This differs from the On command only in the False argument.
        WorkpointVisibilityCommand.WorkPointVisibility(m_application, False)
    End Sub
End Class
