Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Microsoft.Win32

''' <summary>
''' Exports parts and assemblies to 3D PDF. InitialiseForm marks only those two document kinds as
''' valid here.
''' </summary>
Public Class Auto3DPDFCommand
	Inherits AutoBase

	''' <summary>
	''' Constructor for the 3D PDF Command.
	''' </summary>
	''' <param name="cmdClientID"></param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp"></param>
	''' <param name="regPrefix"></param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New(Translator.TranslatorType.PDF3D_Translator, regPrefix)
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.Button3DPDFSmall
		Me.cmdLargeIcon = My.Resources.Button3DPDFLarge
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
	End Sub

	''' <summary>
	''' Need to override obviously, in addition to base 
	''' </summary>
	Public Overrides Sub ExecuteCommand()
		' The base call runs first. The four 3D PDF options are applied after it, so Translate
		' sees the stored choices.
		MyBase.ExecuteCommand()
		exportTranslator.Quality = Quality
		exportTranslator.AttachSTEPFile = AttachSTEPFile
		exportTranslator.ExportAnnotations = ExportAnnotations
		exportTranslator.ExportWorkFeatures = ExportWorkFeatures
		Translate()
	End Sub

	''' <summary>
	''' Gets the settings for the 3D PDF command
	''' </summary>
	Protected Overrides Sub GetSettings()
		MyBase.GetSettings()
		' Quality is stored as an integer with 4 passed as the default, and CInt throws if the
		' stored value cannot convert. The three flags default to False.
		Me.Quality = CInt(RegistryUtils.ReadRegistry(regpath, QualityRegKey, 4, RegistryHive.CurrentUser))
		Me.AttachSTEPFile = CBool(RegistryUtils.ReadRegistry(regpath, AttachSTEPFileRegKey, False, RegistryHive.CurrentUser))
		Me.ExportAnnotations = CBool(RegistryUtils.ReadRegistry(regpath, ExportAnnotationsRegKey, False, RegistryHive.CurrentUser))
		Me.ExportWorkFeatures = CBool(RegistryUtils.ReadRegistry(regpath, ExportWorkFeaturesRegKey, False, RegistryHive.CurrentUser))
	End Sub

	''' <summary>
	''' Writes to the Registry.
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub SetSettings(ByVal fileexportoptions As FileExportOptionsForm)
		' Form values go into the fields first and are then written, so after this call the fields
		' and the registry hold the same choices.
		MyBase.SetSettings(fileexportoptions)

		'Retrieve values from form.
		With fileexportoptions
			Quality = .Quality
			AttachSTEPFile = .AttachSTEPFile
			ExportAnnotations = .ExportAnnotations
			ExportWorkFeatures = .ExportWorkFeatures
		End With
		RegistryUtils.WriteRegistry(regpath, QualityRegKey, Quality, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, AttachSTEPFileRegKey, AttachSTEPFile, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, ExportAnnotationsRegKey, ExportAnnotations, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, ExportWorkFeaturesRegKey, ExportWorkFeatures, RegistryHive.CurrentUser)
	End Sub

	''' <summary>
	''' Updating the options on the Form 
	''' </summary>
	''' <param name="fileExportOptions"></param>
	Protected Overrides Sub InitialiseForm(ByVal fileExportOptions As FileExportOptionsForm)
		MyBase.InitialiseForm(fileExportOptions)
		With fileExportOptions
			.Quality = Quality
			.AttachSTEPFile = AttachSTEPFile
			.ExportAnnotations = ExportAnnotations
			.ExportWorkFeatures = ExportWorkFeatures
			' GroupBox3DPDF is the only option group made visible here.
			.GroupBox3DPDF.Visible = True
			.ValidPart = True
			.ValidAssembly = True
		End With
	End Sub

End Class
