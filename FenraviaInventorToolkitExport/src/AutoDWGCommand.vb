' Auto-export command for the AUTODWG translator type, whose one extra option is an ini file path
' handed to the translator as DWGini. It follows the same steps as the other auto-export commands:
' the path is read and saved with the general settings, shown in the form's DWG group, and set on
' each new translator between building it and translating.
Imports Inventor
Imports Microsoft.Win32
Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils


Public Class AutoDWGCommand
    Inherits AutoBase
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Application, ByVal regPrefix As String)
        MyBase.New(Translator.TranslatorType.AUTODWG, regPrefix)
        cmdStdIcon = My.Resources.ButtonDWGSmall
        cmdLargeIcon = My.Resources.ButtonDWGLarge
        'process button information and register button
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType,
                     cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' The translator is rebuilt by the base call, so DWGini is set on the new one afterwards.
        MyBase.ExecuteCommand()
        exportTranslator.DWGini = SpecifiedIniFile
        MyBase.Translate()
    End Sub

    Protected Overrides Sub GetSettings()
        MyBase.GetSettings()
        ' This path is the default when no ini file has been stored for the current user.
        SpecifiedIniFile = CStr(RegistryUtils.ReadRegistry(regpath, SpecifiedIniFileRegKey, "C:\ProgramData\Autodesk\ApplicationPlugins\Fenravia.InventorToolkit\defaultdwg.ini", RegistryHive.CurrentUser))
    End Sub

    Protected Overrides Sub SetSettings(fileexportoptions As FileExportOptionsForm)
        MyBase.SetSettings(fileexportoptions)
        With fileexportoptions
            SpecifiedIniFile = .SpecifiedIniFile
        End With
        RegistryUtils.WriteRegistry(regpath, SpecifiedIniFileRegKey, SpecifiedIniFile, RegistryHive.CurrentUser)
    End Sub

    Protected Overrides Sub InitialiseForm(fileExportOptions As FileExportOptionsForm)
        MyBase.InitialiseForm(fileExportOptions)
        fileExportOptions.SpecifiedIniFile = SpecifiedIniFile
        ' Only drawings are marked valid here, unlike the DWF command, which marks all four kinds.
        With fileExportOptions
            .GroupBoxDWG.Visible = True
            .ValidDrawing = True
        End With
    End Sub
End Class
