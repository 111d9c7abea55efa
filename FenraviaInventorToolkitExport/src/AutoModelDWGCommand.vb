' Auto-export command for the AUTOMODELDWG translator type, adding an AutoCAD version setting to
' the general options. The version string is stored in the registry with the general settings and
' offered in the form's 3D DWG group through a combo box. It is copied onto each freshly built
' translator before Translate runs.
Imports Inventor
Imports System
Imports Microsoft.Win32
Imports Fenravia.Common.InventorTranslator
Imports Fenravia.Common.NetUtils


Public Class AutoModelDWGCommand
    Inherits AutoBase
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Application, ByVal regPrefix As String)
        MyBase.New(Translator.TranslatorType.AUTOMODELDWG, regPrefix)
        cmdStdIcon = My.Resources.ButtonDWGSmall
        cmdLargeIcon = My.Resources.ButtonDWGLarge
        'process button information and register button
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType,
                     cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' The base call builds a new translator, so the version must be set after it and before
        ' Translate.
        MyBase.ExecuteCommand()
        exportTranslator.AutoCADVersion = AutoCADVersion
        MyBase.Translate()
    End Sub

    Protected Overrides Sub GetSettings()
        MyBase.GetSettings()
        ' Read as a string, with 33 as the default when nothing is stored.
        AutoCADVersion = CStr(RegistryUtils.ReadRegistry(regpath, AutoCADVersionRegKey, "33", RegistryHive.CurrentUser))
    End Sub

    Protected Overrides Sub SetSettings(fileexportoptions As FileExportOptionsForm)
        MyBase.SetSettings(fileexportoptions)
        With fileexportoptions
            AutoCADVersion = .AutoCADVersion
        End With
        RegistryUtils.WriteRegistry(regpath, AutoCADVersionRegKey, AutoCADVersion, RegistryHive.CurrentUser)
    End Sub

    Protected Overrides Sub InitialiseForm(fileExportOptions As FileExportOptionsForm)
        MyBase.InitialiseForm(fileExportOptions)
        With fileExportOptions
            ' The year labels are added on every call; Options creates a new form each time, so
            ' the list does not build up repeats.
            .ComboBoxAutoCADVersion.Items.Add("2000")
            .ComboBoxAutoCADVersion.Items.Add("2004")
            .ComboBoxAutoCADVersion.Items.Add("2007")
            .ComboBoxAutoCADVersion.Items.Add("2010")
            .ComboBoxAutoCADVersion.Items.Add("2013")
            .ComboBoxAutoCADVersion.Items.Add("2018")
            ' Assigned after the list is filled, so the stored version is set against a populated
            ' combo box.
            .AutoCADVersion = AutoCADVersion
            .GroupBox3DDWG.Visible = True
            ' Only parts and assemblies are marked valid for this export.
            .ValidPart = True
            .ValidAssembly = True
        End With
    End Sub
End Class
