Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Microsoft.Win32

''' <summary>
''' Exports drawings to PDF. The form accepts only drawings here (ValidDrawing), and every option is
''' kept per user under regpath in HKEY_CURRENT_USER.
''' </summary>
Public Class AutoPDFCommand
	Inherits AutoBase

	''' <summary>
	''' Constructor for the PDF Command.
	''' </summary>
	''' <param name="cmdClientID"></param>
	''' <param name="appLevel"></param>
	''' <param name="inventorApp"></param>
	''' <param name="regPrefix"></param>
	Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
		MyBase.New(Translator.TranslatorType.PDF_Translator, regPrefix)
		'Creates Button and associates it's functionality [Execute_Commands()]
		Me.cmdStdIcon = My.Resources.ButtonPDFSmall
		Me.cmdLargeIcon = My.Resources.ButtonPDFLarge
		Me.CreateButton(1, appLevel, inventorApp, Me.cmdDisplayName, Me.cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, Me.cmdDescription, Me.cmdTooltip, Me.cmdStdIcon, Me.cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
	End Sub

	''' <summary>
	''' Need to override obviously, in addition to base 
	''' </summary>
	Public Overrides Sub ExecuteCommand()
		' The base call runs first. The PDF options are set after it and before Translate, so they
		' replace anything the base put on the translator and are in place when translation runs.
		MyBase.ExecuteCommand()
		exportTranslator.PDFAll_Color_As_Black = AllColorsAsBlack
		exportTranslator.PDFRemove_Line_Weights = RemoveLineWeights
		' When AllSheets is False the sheet range is left alone here, so the translator keeps
		' whatever range it already holds.
		If Me.AllSheets Then exportTranslator.PDFSheet_Range = "ALL"
		' VectorResolution is held as text, so "600" becomes 600. CInt throws if the stored text
		' is not numeric.
		exportTranslator.PDFVector_Resolution = CInt(VectorResolution)
		Translate()
	End Sub

	''' <summary>
	''' Gets the settings for the PDF command
	''' </summary>
	Protected Overrides Sub GetSettings()
		MyBase.GetSettings()
		' The defaults passed are False, False, "600" and True.
		Me.AllColorsAsBlack = CBool(RegistryUtils.ReadRegistry(regpath, AllColorsAsBlackRegKey, False, RegistryHive.CurrentUser))
		Me.RemoveLineWeights = CBool(RegistryUtils.ReadRegistry(regpath, RemoveLineWeightsRegKey, False, RegistryHive.CurrentUser))
		Me.VectorResolution = CStr(RegistryUtils.ReadRegistry(regpath, VectorResolutionRegKey, "600", RegistryHive.CurrentUser))
		Me.AllSheets = CBool(RegistryUtils.ReadRegistry(regpath, AllSheetsRegKey, True, RegistryHive.CurrentUser))
	End Sub

	''' <summary>
	''' Writes to the Registry.
	''' </summary>
	''' <param name="fileexportoptions"></param>
	Protected Overrides Sub SetSettings(ByVal fileexportoptions As FileExportOptionsForm)
		MyBase.SetSettings(fileexportoptions)

		'Retrieve values from form.
		With fileexportoptions
			AllColorsAsBlack = .AllColorsAsBlack
			RemoveLineWeights = .RemoveLineWeights
			VectorResolution = .VectorResolution
			AllSheets = .AllSheets
		End With
		RegistryUtils.WriteRegistry(regpath, AllColorsAsBlackRegKey, AllColorsAsBlack, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, RemoveLineWeightsRegKey, RemoveLineWeights, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, VectorResolutionRegKey, VectorResolution, RegistryHive.CurrentUser)
		RegistryUtils.WriteRegistry(regpath, AllSheetsRegKey, AllSheets, RegistryHive.CurrentUser)
	End Sub

	''' <summary>
	''' Updating the options on the Form 
	''' </summary>
	''' <param name="fileExportOptions"></param>
	Protected Overrides Sub InitialiseForm(ByVal fileExportOptions As FileExportOptionsForm)
		MyBase.InitialiseForm(fileExportOptions)
		With fileExportOptions
			.AllColorsAsBlack = AllColorsAsBlack
			.RemoveLineWeights = RemoveLineWeights
			.VectorResolution = VectorResolution
			.AllSheets = AllSheets
			.GroupBoxPDF.Visible = True
			.ValidDrawing = True
		End With
	End Sub
End Class
