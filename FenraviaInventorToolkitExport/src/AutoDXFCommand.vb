Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Microsoft.Win32

''' <summary>
''' Exports drawings to DXF. The export is driven by an ini file whose path is stored per user.
''' </summary>
Public Class AutoDXFCommand
	Inherits AutoBase

	''' <summary>
	''' Constructor for the DXF Command.
	''' </summary>
	''' <param name="cmdClientID"></param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp"></param>
	''' <param name="regPrefix"></param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New(Translator.TranslatorType.DXF2_Translator, regPrefix)
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.ButtonDXFSmall
		Me.cmdLargeIcon = My.Resources.ButtonDXFLarge
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
	End Sub

	''' <summary>
	''' Need to override obviously, in addition to base 
	''' </summary>
	Public Overrides Sub ExecuteCommand()
		MyBase.ExecuteCommand()
		' The ini path is passed on as it is, and nothing here checks that the file exists.
		exportTranslator.DXFini = SpecifiedIniFile
		Translate()
	End Sub

	''' <summary>
	''' Gets the settings for the DXF command
	''' </summary>
	Protected Overrides Sub GetSettings()
		MyBase.GetSettings()
		' With no stored value, a fixed path under C:\ProgramData is passed as the default. That
		' location is machine-wide and shared by all users.
		Me.SpecifiedIniFile = CStr(RegistryUtils.ReadRegistry(regpath, SpecifiedIniFileRegKey, "C:\ProgramData\Autodesk\ApplicationPlugins\Fenravia.InventorToolkit\defaultdxf.ini", RegistryHive.CurrentUser))
	End Sub

	''' <summary>
	''' Writes to the Registry.
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub SetSettings(ByVal fileexportoptions As FileExportOptionsForm)
		MyBase.SetSettings(fileexportoptions)

		'Retrieve values from form.
		With fileexportoptions
			Me.SpecifiedIniFile = .SpecifiedIniFile
		End With
		RegistryUtils.WriteRegistry(regpath, SpecifiedIniFileRegKey, Me.SpecifiedIniFile, RegistryHive.CurrentUser)
	End Sub

	''' <summary>
	''' Updating the options on the Form 
	''' </summary>
	''' <param name="fileExportOptions"></param>
	Protected Overrides Sub InitialiseForm(ByVal fileExportOptions As FileExportOptionsForm)
		MyBase.InitialiseForm(fileExportOptions)
		With fileExportOptions
			.SpecifiedIniFile = Me.SpecifiedIniFile
			' The DXF options sit in GroupBoxDWG, and only drawings are marked valid.
			.GroupBoxDWG.Visible = True
			.ValidDrawing = True
		End With
	End Sub
End Class
