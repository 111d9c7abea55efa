' Toggles the active view's visual style between shaded with edges and plain shaded. Any mode
' other than shaded with edges switches to shaded with edges. The new style is reported on the
' status bar, and the view is then redrawn.
Imports System
Imports Inventor
Imports System.Windows.Forms
Imports Fenravia.InventorToolkit.Base


Public Class ToggleEdgeDisplayCommand
    Inherits CustomCommand

    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application)
        MyBase.New()

        'standard parameters
        cmdStdIcon = My.Resources.ButtonToggleShadedEdgesSmall
        cmdLargeIcon = My.Resources.ButtonToggleShadedEdgesLarge

        MyBase.CreateButton(0, appLevel, inventorApp,
                            cmdDisplayName, cmdInternalName, CommandTypesEnum.kNonShapeEditCmdType, cmdClientID,
                            cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' User interaction is set to enabled before the view is changed, whatever its previous
        ' state.
        m_application.UserInterfaceManager.UserInteractionDisabled = False
        ' For example, from wireframe the first click gives shaded with edges and a second click
        ' gives plain shaded.
        If m_application.ActiveView.DisplayMode = DisplayModeEnum.kShadedWithEdgesRendering Then
            m_application.ActiveView.DisplayMode = DisplayModeEnum.kShadedRendering
            m_application.StatusBarText = "Visual Style switched to 'Shaded no Edges..."
        Else
            m_application.ActiveView.DisplayMode = DisplayModeEnum.kShadedWithEdgesRendering
            m_application.StatusBarText = "Visual Style switched to 'Shaded with Edges..."
        End If
        ' Update redraws the view so the new display mode shows at once.
        m_application.ActiveView.Update()
    End Sub


End Class
