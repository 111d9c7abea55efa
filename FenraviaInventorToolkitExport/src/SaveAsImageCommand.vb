Imports Fenravia.Common.InventorTranslator
Imports Fenravia.InventorToolkit.Base
Imports Inventor

''' <summary>
''' Opens a non-modal form that saves a snapshot image. It uses no export translator.
''' </summary>
Public Class SaveAsImageCommand
	Inherits CustomCommand

	Private WithEvents OFrm As SaveAsImageForm
	Private regSection As String = "SaveAsImage"

	''' <summary>
	''' Constructor for class - all config values set in constructor
	''' </summary>
	''' <param name="cmdClientID">The class client ID.</param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp">The inventor instance we want to associate this command with</param>
	''' <param name="regPrefix">The inventor registry prefix that has been set.</param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New()
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.ButtonExportImageSmall
		Me.cmdLargeIcon = My.Resources.ButtonExportImageLarge
		Me.helpbookmark = "Export Snapshot Help"
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
		Me.regArea = regPrefix & regSection
	End Sub


	''' <summary>
	''' Basic code to start the command.
	''' </summary>
	''' <param name="Context">ribbon command context</param>
	Protected Overrides Sub ButtonDefinition_OnExecute(ByVal Context As Inventor.NameValueMap)
		' Level() gates the command. A command still running is stopped before the new run starts.
		If MyBase.Level() Then
			If m_commandIsRunning Then StopCommand()

			ExecuteCommand()
		End If
	End Sub

	Public Overrides Sub ExecuteCommand()
		' Show does not wait for the form to close. Finally re-enables the button once the form is
		' shown or creation fails, not when the form closes.
		ButtonDefinition.Enabled = False
		Try
			' Any earlier form is closed and disposed first, so each click leaves one snapshot
			' form open.
			If OFrm IsNot Nothing Then
				OFrm.Close()
				OFrm.Dispose()
			End If
			OFrm = New SaveAsImageForm(Me.m_application, Me.cmdDisplayName, Me.regArea, Me) With {.Visible = True, .TopMost = True}

			OFrm.Show()
		Catch ex As Exception
			MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString(), ex.ToString()), MsgBoxStyle.Exclamation, "Fenravia Save As Image")
		Finally
			ButtonDefinition.Enabled = True
		End Try
	End Sub

End Class
