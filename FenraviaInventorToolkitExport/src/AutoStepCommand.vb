Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Microsoft.Win32


''' <summary>
''' Class defining the step Command for the ribbon button to interact with
''' </summary>
Public Class AutoStepCommand
	Inherits AutoBase

	''' <summary>
	''' Constructor for the Step Command.
	''' </summary>
	''' <param name="cmdClientID"></param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp"></param>
	''' <param name="regPrefix"></param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New(Translator.TranslatorType.STEP_Translator, regPrefix)
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.ButtonSTEPSmall
		Me.cmdLargeIcon = My.Resources.ButtonSTEPLarge
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
	End Sub

	''' <summary>
	''' Overrides and adds the specific STEP options
	''' </summary>
	Public Overrides Sub ExecuteCommand()
		MyBase.ExecuteCommand()
		' This holds the chosen text, for example "AP 242".
		exportTranslator.STEPType = Me.STEPType

		Translate()
	End Sub

	''' <summary>
	''' Gets the settings for the step command
	''' </summary>
	Protected Overrides Sub GetSettings()
		MyBase.GetSettings()
		' "AP 242" is passed as the default and matches one of the combo entries added in
		' InitialiseForm.
		Me.STEPType = CStr(RegistryUtils.ReadRegistry(regpath, STEPTypeRegKey, "AP 242", RegistryHive.CurrentUser))
	End Sub

	''' <summary>
	''' Writes to the Registry.
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub SetSettings(ByVal fileexportoptions As FileExportOptionsForm)
		MyBase.SetSettings(fileexportoptions)

		'Retrieve values from form.
		With fileexportoptions
			Me.STEPType = .STEPType
		End With
		RegistryUtils.WriteRegistry(regpath, STEPTypeRegKey, Me.STEPType, RegistryHive.CurrentUser)
	End Sub

	''' <summary>
	''' Updating the options on the Form 
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub InitialiseForm(ByVal fileexportoptions As FileExportOptionsForm)
		MyBase.InitialiseForm(fileexportoptions)
		With fileexportoptions
			' The entries are added before STEPType is assigned, so the stored value can match a
			' list entry. The list is not cleared here, so each call appends all three entries
			' again.
			.ComboBoxSTEPType.Items.Add("AP 203")
			.ComboBoxSTEPType.Items.Add("AP 214")
			.ComboBoxSTEPType.Items.Add("AP 242")
			.STEPType = Me.STEPType
			.GroupBoxSTEP.Visible = True
			' Parts and assemblies are valid, and the STEP group is the only option group shown
			' here.
			.ValidPart = True
			.ValidAssembly = True
		End With
	End Sub
End Class
