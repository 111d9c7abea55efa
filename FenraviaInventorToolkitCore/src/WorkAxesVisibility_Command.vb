' Defines the On and Off toolbar commands for work axes. Each constructor assigns icons and
' registers a button through CreateButton. A press runs ButtonDefinition_OnExecute, which checks
' Level(), stops any session flagged as running, then calls ExecuteCommand. ExecuteCommand hands
' the Inventor application and a Boolean to WorkAxesVisibilityCommand.WorkAxesVisibility: True
' from the On class and False from the Off class. Neither class starts a selection session, so the
' action runs straight from the press.
Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction
Imports Fenravia.Common.NetUtils

Public Class WorkAxesVisibilityOnCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        ' The icon fields must be set before CreateButton, which takes them as the button images.
        cmdStdIcon = My.Resources.ButtonVisibilityAxesOnSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityAxesOnLarge

        ' The description and tooltip arguments receive the same text.
        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which 2D and 3D WorkAxises to turn on in one operation...",
                      "Select which 2D and 3D WorkAxises to turn on in one operation...",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode,
                      False)

    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        ' When Level() reports False, the press does nothing further.
        If Level() = False Then
            Exit Sub
        End If

        ' Any running session is ended first, before the one-shot call.
        If m_commandIsRunning Then
            StopCommand()
        End If
        ExecuteCommand()
    End Sub

    Overrides Sub ExecuteCommand()
        WorkAxesVisibilityCommand.WorkAxesVisibility(m_application, True)
    End Sub
End Class

Public Class WorkAxesVisibilityOffCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        cmdStdIcon = My.Resources.ButtonVisibilityAxesOffSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityAxesOffLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Work Axes to turn off in one operation...",
                      "Select which Work Axes to turn off in one operation...",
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
        ' This is the same call as the On command, with False as the only difference.
        WorkAxesVisibilityCommand.WorkAxesVisibility(m_application, False)
    End Sub
End Class
