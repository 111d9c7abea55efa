' Defines two toolbar commands that follow one pattern. Each constructor sets its icons and
' registers a button through CreateButton. Each button press goes through
' ButtonDefinition_OnExecute to ExecuteCommand, which passes the Inventor application to
' SolidBodiesVisibilityCommand.SolidBodyVisibility. The two classes differ only in icons, prompt
' text and the Boolean they pass: True for the On command and False for the Off command. Neither
' class subscribes to selection or starts an interactive session of its own, so a press runs the
' action at once.
Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction
Imports Fenravia.Common.NetUtils

Public Class SolidBodiesVisibilityOnCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        ' The icon fields are filled before CreateButton because those same fields are handed to
        ' it as the small and large button images.
        cmdStdIcon = My.Resources.ButtonVisibilityBodiesOnSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityBodiesOnLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Solid Bodies to turn on in one operation...",
                      "Select which Solid Bodies to turn on in one operation...",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode,
                      False)

    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        ' Level() gates every press; when it reports False the handler returns before touching any
        ' running session or the document.
        If Level() = False Then
            Exit Sub
        End If

        ' A session still flagged as running is passed to StopCommand before the one-shot action
        ' runs.
        If m_commandIsRunning Then
            StopCommand()
        End If
        ExecuteCommand()
    End Sub

    Overrides Sub ExecuteCommand()
        SolidBodiesVisibilityCommand.SolidBodyVisibility(m_application, True)
    End Sub
End Class

Public Class SolidBodiesVisibilityOffCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        cmdStdIcon = My.Resources.ButtonVisibilityBodiesOffSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityBodiesOffLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Solid Bodies to turn off in one operation...",
                      "Select which Solid Bodies to turn off in one operation...",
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
        ' This is the same call the On command makes, with False as the only difference.
        SolidBodiesVisibilityCommand.SolidBodyVisibility(m_application, False)
    End Sub
End Class
