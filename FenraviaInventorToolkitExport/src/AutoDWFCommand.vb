' Auto-export command for the AUTODWF translator type, adding one option, Publish3d, to the
' general AutoBase settings. Its overrides extend each base step: the option is read and saved
' with the general settings, shown in the form's DWF group, and copied onto the freshly built
' translator before the export runs.
Imports Inventor
Imports Microsoft.Win32
Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.InventorUtils
Imports Fenravia.Common.NetUtils


Public Class AutoDWFCommand
    Inherits AutoBase
    ''' <summary>
    ''' The base constructor reads all settings, including Publish3d through the override below,
    ''' before the icons and button are set up here.
    ''' </summary>
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Application, ByVal regPrefix As String)
        MyBase.New(Translator.TranslatorType.AUTODWF, regPrefix)
        cmdStdIcon = My.Resources.ButtonDWGSmall
        cmdLargeIcon = My.Resources.ButtonDWGLarge
        'process button information and register button
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType,
                     cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' Must come first: the base call replaces exportTranslator with a new one for this run, so
        ' an option set before it would be lost.
        MyBase.ExecuteCommand()
        exportTranslator.Publish3d = Publish3d
        MyBase.Translate()
    End Sub

    Protected Overrides Sub GetSettings()
        MyBase.GetSettings()
        Publish3d = CBool(RegistryUtils.ReadRegistry(regpath, Publish3dRegKey, False, RegistryHive.CurrentUser))
    End Sub

    Protected Overrides Sub SetSettings(fileexportoptions As FileExportOptionsForm)
        MyBase.SetSettings(fileexportoptions)
        With fileexportoptions
            Publish3d = .Publish3D
        End With
        RegistryUtils.WriteRegistry(regpath, Publish3dRegKey, Publish3d, RegistryHive.CurrentUser)
    End Sub

    Protected Overrides Sub InitialiseForm(fileExportOptions As FileExportOptionsForm)
        ' After the base has hidden every group, this shows the DWF group and marks parts,
        ' assemblies, presentations and drawings as valid.
        MyBase.InitialiseForm(fileExportOptions)
        fileExportOptions.Publish3D = Publish3d
        With fileExportOptions
            .GroupBoxDWF.Visible = True
            .ValidPart = True
            .ValidAssembly = True
            .ValidPresentation = True
            .ValidDrawing = True
        End With
    End Sub
End Class
