Imports System.Runtime.InteropServices
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Core
Imports Fenravia.InventorToolkit.iCopy

''' <summary>
''' The toolkit's add-in: Inventor activates it, it creates every command of every part and keeps
''' them until Inventor deactivates it.
''' </summary>
<GuidAttribute("6E3C8B0A-4F2D-4C1B-9E7A-2B5D8F1C3A90")>
Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    Public Const ClientId As String = "{6E3C8B0A-4F2D-4C1B-9E7A-2B5D8F1C3A90}"

    ''' <summary>Where the toolkit keeps its settings under HKCU; each part adds its own key.</summary>
    Public Const RegPrefix As String = "Software\Fenravia\InventorToolkit\"

    ''' <summary>The level the add-in runs at: the full level, every command's button works.</summary>
    Public Const AppLevel As Integer = 2

    Private m_inventorApplication As Inventor.Application
    Private m_changeDefinitions As ChangeDefinitions
    Private m_commands As List(Of CustomCommand)

    Public ReadOnly Property Commands As List(Of CustomCommand)
        Get
            Return m_commands
        End Get
    End Property

    Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
        m_inventorApplication = addInSiteObject.Application
        m_changeDefinitions = m_inventorApplication.ChangeManager.Add(ClientId)
        Dim cmdClientID As String = ClientId

        m_commands = New List(Of CustomCommand) From {
            New SketchVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SketchVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New ExcelLinkCommand(cmdClientID, AppLevel, m_inventorApplication),
            New iCopySingleCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New iCopyMultipleCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        }

        ' The settings dialog hosts the option panels of the parts (settings.AddPanel(title, Function() New XxxOptions(...))).
        Dim settings As New SettingsCommand(cmdClientID, AppLevel, m_inventorApplication)
        m_commands.Add(settings)
    End Sub

    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        If m_commands IsNot Nothing Then
            For Each cmd As CustomCommand In m_commands
                cmd.Dispose()
            Next
        End If
        m_commands = Nothing
        m_changeDefinitions = Nothing
        m_inventorApplication = Nothing
    End Sub

    Public Sub ExecuteCommand(ByVal commandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
    End Sub

    Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
        Get
            Return Nothing
        End Get
    End Property

End Class
