Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Microsoft.Win32

''' <summary>
''' Exports parts and assemblies to SAT. The only extra option is whether body names are written.
''' </summary>
Public Class AutoSatCommand
	Inherits AutoBase

	''' <summary>
	''' Constructor for the SAT Command.
	''' </summary>
	''' <param name="cmdClientID"></param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp"></param>
	''' <param name="regPrefix"></param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New(Translator.TranslatorType.SAT_Translator, regPrefix)
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.ButtonSATSmall
		Me.cmdLargeIcon = My.Resources.ButtonSATLarge
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
	End Sub

	''' <summary>
	''' Need to override obviously, in addition to base 
	''' </summary>
	Public Overrides Sub ExecuteCommand()
		MyBase.ExecuteCommand()
		' This is set after the base call and before Translate, so the stored choice applies to
		' this export.
		exportTranslator.ExportBodyNames = Me.ExportBodyNames

		Translate()
	End Sub

	''' <summary>
	''' Gets the settings for the SAT command
	''' </summary>
	Protected Overrides Sub GetSettings()
		MyBase.GetSettings()
		' False is passed as the default.
		Me.ExportBodyNames = CBool(RegistryUtils.ReadRegistry(regpath, ExportBodyNamesRegKey, False, RegistryHive.CurrentUser))
	End Sub

	''' <summary>
	''' Writes to the Registry.
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub SetSettings(ByVal fileexportoptions As FileExportOptionsForm)
		MyBase.SetSettings(fileexportoptions)

		'Retrieve values from form.
		With fileexportoptions
			' The field is updated before the write, so it matches the registry afterwards.
			Me.ExportBodyNames = .ExportBodyNames
		End With
		RegistryUtils.WriteRegistry(regpath, ExportBodyNamesRegKey, Me.ExportBodyNames, RegistryHive.CurrentUser)
	End Sub

	''' <summary>
	''' Updating the options on the Form 
	''' </summary>
	''' <param name="fileExportOptions"></param>
	Protected Overrides Sub InitialiseForm(ByVal fileExportOptions As FileExportOptionsForm)
		MyBase.InitialiseForm(fileExportOptions)
		With fileExportOptions
			.ExportBodyNames = Me.ExportBodyNames
			' Only the SAT group is shown, and parts and assemblies are marked valid.
			.GroupBoxSAT.Visible = True
			.ValidPart = True
			.ValidAssembly = True
		End With
	End Sub

End Class
