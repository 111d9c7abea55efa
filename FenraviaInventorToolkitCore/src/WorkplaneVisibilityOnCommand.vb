' Defines the toolbar command that registers its button through CreateButton and, on each press
' allowed by Level(), stops any running session and passes the Inventor application with True to
' WorkplaneVisibilityCommand.WorkPlaneVisibility.
Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction
Imports Fenravia.Common.NetUtils

Public Class WorkplaneVisibilityOnCommand
    Inherits CustomCommand

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application)

        MyBase.New()

        cmdStdIcon = My.Resources.ButtonVisibilityPlanesOnSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityPlanesOnLarge

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Select which Workplanes to turn on in one operation...",
                      "Select which Workplanes to turn on in one operation...",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode,
                      False)

    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        If Level() = False Then
            Exit Sub
        End If

        ' Ending a session still flagged as running comes before the one-shot call, so the two do
        ' not overlap in order.
        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()

    End Sub

    Overrides Sub ExecuteCommand()
        WorkplaneVisibilityCommand.WorkPlaneVisibility(m_application, True)
    End Sub
End Class
