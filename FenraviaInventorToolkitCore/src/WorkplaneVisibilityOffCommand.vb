' Adds a ribbon button whose execution passes the application and False to
' WorkplaneVisibilityCommand.WorkPlaneVisibility, with button texts that describe turning work
' planes off.
Imports Inventor
Imports Fenravia.InventorToolkit.Base

Public Class WorkplaneVisibilityOffCommand
	Inherits CustomCommand

	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application)
		cmdStdIcon = My.Resources.ButtonVisibilityPlanesOffSmall
		cmdLargeIcon = My.Resources.ButtonVisibilityPlanesOffLarge
		' The description and tooltip share one text, and the label text shows only in learning
		' mode.
		CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, "Select which Workplanes to turn off in one operation...", "Select which Workplanes to turn off in one operation...", cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kDisplayTextInLearningMode, False)
	End Sub

	Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)
		'called when user clicks ribbon button
		If Level() Then
			If m_commandIsRunning Then
				StopCommand()
			End If
			ExecuteCommand()
		End If
	End Sub

	Overrides Sub ExecuteCommand()
		WorkplaneVisibilityCommand.WorkPlaneVisibility(m_application, False)
	End Sub

End Class
