Imports System.Runtime.InteropServices
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Core
Imports Fenravia.InventorToolkit.Drawing
Imports Fenravia.InventorToolkit.PackAndGo
Imports Fenravia.InventorToolkit.Export
Imports Fenravia.InventorToolkit.ExportSMDXF
Imports Fenravia.InventorToolkit.ManageViewReps
Imports Fenravia.InventorToolkit.Properties
Imports Fenravia.InventorToolkit.iCopy
Imports Fenravia.InventorToolkit.ExportBOM

''' <summary>
''' The toolkit's add-in: Inventor activates it, it creates every command of every part and keeps
''' them until Inventor deactivates it.
''' </summary>
<GuidAttribute("6E3C8B0A-4F2D-4C1B-9E7A-2B5D8F1C3A90")>
Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    ''' <summary>
    ''' The same GUID as GuidAttribute, in braces; it is the client id of the change definitions and
    ''' is handed to every command as cmdClientID for its button.
    ''' </summary>
    Public Const ClientId As String = "{6E3C8B0A-4F2D-4C1B-9E7A-2B5D8F1C3A90}"

    ''' <summary>Where the toolkit keeps its settings under HKCU; each part adds its own key.</summary>
    Public Const RegPrefix As String = "Software\Fenravia\InventorToolkit\"

    ''' <summary>The level the add-in runs at: the full level, every command's button works.</summary>
    Public Const AppLevel As Integer = 2

    ''' <summary>
    ''' Set in Activate and cleared in Deactivate; the panel factories read this field when the
    ''' settings dialog opens.
    ''' </summary>
    Private m_inventorApplication As Inventor.Application
    ''' <summary>
    ''' The change definitions registered for the add-in; CustomCommand.ExecuteChangeRequest looks a
    ''' definition up through its button's client id, so commands built with cmdClientID find
    ''' entries in this set.
    ''' </summary>
    Private m_changeDefinitions As ChangeDefinitions
    ''' <summary>
    ''' Every command built in Activate, kept so that Deactivate can dispose each one, which removes
    ''' its event handlers and deletes its buttons.
    ''' </summary>
    Private m_commands As List(Of CustomCommand)
    ''' <summary>
    ''' Held as Object; the context-menu handler reaches CanAddtoContext and ButtonDefinition on
    ''' these late-bound.
    ''' </summary>
    Private m_contextCommands As Object()

    ''' <summary>
    ''' firstTime is not read: every activation builds the full set of commands afresh, which works
    ''' because Deactivate deleted the previous buttons.
    ''' </summary>
    Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
        m_inventorApplication = addInSiteObject.Application
        ' Registered before any command is built, since four commands take m_changeDefinitions in
        ' their constructors.
        m_changeDefinitions = m_inventorApplication.ChangeManager.Add(ClientId)
        Dim cmdClientID As String = ClientId

        ' These four are held in locals because, besides joining m_commands, they make up
        ' m_contextCommands.
        Dim openFromBalloon As New OpenFromBalloonSelectionCommand(cmdClientID, AppLevel, m_inventorApplication, m_changeDefinitions)
        Dim renumberBalloon As New RenumberBalloonSelectionCommand(cmdClientID, AppLevel, m_inventorApplication, m_changeDefinitions)
        Dim openExplorer As New OpenExplorerCommand(cmdClientID, AppLevel, m_inventorApplication)
        Dim copyAndReplace As New CopyAndReplaceComponentCommand(cmdClientID, AppLevel, m_inventorApplication)
        ' The order in m_commands is creation order and also the order in which Deactivate
        ' disposes the commands.
        m_commands = New List(Of CustomCommand) From {
            New SketchVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SketchVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New FlagiLogicPartCommand(cmdClientID, AppLevel, m_inventorApplication),
            New GenerateiLogicPartsCommand(cmdClientID, AppLevel, m_inventorApplication),
            New DeleteOrphanedDimensionsCommand(cmdClientID, AppLevel, m_inventorApplication),
            New HideLayerSelectionCommand(cmdClientID, AppLevel, m_inventorApplication, m_changeDefinitions),
            openFromBalloon,
            renumberBalloon,
            New PackAndGoCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New ExportSheetMetalDXFCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New CopyWithConstraintsSelectionCommand(cmdClientID, AppLevel, m_inventorApplication),
            New MidMateSelectionCommand(cmdClientID, AppLevel, m_inventorApplication),
            New IntersectionsCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New ManageViewRepsCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New QuickUpdateCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New ExcelLinkCommand(cmdClientID, AppLevel, m_inventorApplication),
            New iCopySingleCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix),
            New iCopyMultipleCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        }
        m_commands.AddRange({
            New WorkplaneVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New WorkplaneVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New WorkAxesVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New WorkAxesVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New WorkPointVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New WorkPointVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SolidBodiesVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SolidBodiesVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SurfacesVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SurfacesVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SketchDimensionVisibilityOnCommand(cmdClientID, AppLevel, m_inventorApplication),
            New SketchDimensionVisibilityOffCommand(cmdClientID, AppLevel, m_inventorApplication),
            New ToggleEdgeDisplayCommand(cmdClientID, AppLevel, m_inventorApplication),
            New ResetDisplayNameCommand(cmdClientID, AppLevel, m_inventorApplication),
            New COGWorkpointCommand(cmdClientID, AppLevel, m_inventorApplication),
            openExplorer
        })

        ' 004 Export: the automatic exports (their options in the Export panel) and save as image.
        Dim auto3DPDF As New Auto3DPDFCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        ' The eight automatic-export commands are kept in locals so that the Export panel factory
        ' is handed the same instances that run the exports.
        Dim autoDWF As New AutoDWFCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoDWG As New AutoDWGCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoDXF As New AutoDXFCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoModelDWG As New AutoModelDWGCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoPDF As New AutoPDFCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoSat As New AutoSatCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim autoStep As New AutoStepCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        m_commands.AddRange({auto3DPDF, autoDWF, autoDWG, autoDXF, autoModelDWG, autoPDF, autoSat, autoStep,
                             New SaveAsImageCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)})

        ' randomColour and extents are likewise kept for the Assembly and Extents panels.
        Dim randomColour As New RandomColourPaintCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        Dim extents As New ExtentsCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        m_commands.AddRange(New CustomCommand() {randomColour, extents,
                             New ToggleSuppressionCommand(cmdClientID, AppLevel, m_inventorApplication, m_changeDefinitions),
                             New ToggleComponentWorkplaneVisibilityCommand(cmdClientID, AppLevel, m_inventorApplication)})

        ' 003 Core: save as, reference replacing, copy and replace component, replay part.
        m_commands.AddRange({
            New EnhancedSaveAsCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix & "Core"),
            New ReplaceDerivedReferenceCommand(cmdClientID, AppLevel, m_inventorApplication),
            New CopyReplaceDerivedReferenceCommand(cmdClientID, AppLevel, m_inventorApplication),
            New ReplaceReferenceCommand(cmdClientID, AppLevel, m_inventorApplication),
            New CopyReplaceReferenceCommand(cmdClientID, AppLevel, m_inventorApplication),
            copyAndReplace,
            New ReplayPartCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix & "Core")})

        ' 012 Properties: automatic properties and set properties (their options in their own panels).
        Dim autoProperties As New AutoPropertiesCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        ' autoProperties and setProperties each back their own settings panel below.
        Dim setProperties As New SetPropertiesCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix)
        m_commands.AddRange({autoProperties, setProperties})

        ' 005 Export BOM: its default BOM customization, bomexport.xml, ships in the add-in's folder.
        m_commands.Add(New ExportBOMCommand(cmdClientID, AppLevel, m_inventorApplication, RegPrefix) With {
                           .AddinLocation = IO.Path.GetDirectoryName(GetType(StandardAddInServer).Assembly.Location)})

        ' The settings dialog hosts the option panels of the parts (settings.AddPanel(title, Function() New XxxOptions(...))).
        Dim settings As New SettingsCommand(cmdClientID, AppLevel, m_inventorApplication)
        ' The lambdas capture the command instances and read m_inventorApplication only when the
        ' dialog runs them; the AddPanel order here (Export, Assembly, Extents, Automatic
        ' Properties, Set Properties) is the tab order.
        settings.AddPanel("Export", Function() New ExportOptionsSub(m_inventorApplication, auto3DPDF, autoDWF, autoDWG, autoDXF, autoModelDWG, autoPDF, autoSat, autoStep))
        settings.AddPanel("Assembly", Function() New Core.AssemblyOptions(randomColour))
        settings.AddPanel("Extents", Function() New ExtentsOptions(extents))
        settings.AddPanel("Automatic Properties", Function() New AutoPropertiesOptions(autoProperties, m_inventorApplication))
        settings.AddPanel("Set Properties", Function() New SetPropertiesOptions(setProperties, m_inventorApplication, RegPrefix))
        ' Added last, so it is the last command Deactivate disposes.
        m_commands.Add(settings)

        ' The commands that offer a context-menu entry: each adds its button when its CanAddtoContext is True.
        m_contextCommands = {openExplorer, copyAndReplace, openFromBalloon, renumberBalloon}
        ' One handler for the whole add-in serves every context-menu command; Deactivate removes
        ' it with the same AddressOf, which matches this delegate because it names the same method
        ' on the same instance.
        AddHandler m_inventorApplication.CommandManager.UserInputEvents.OnContextMenu, AddressOf UserInputEvents_OnContextMenu
    End Sub

    Private Sub UserInputEvents_OnContextMenu(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CommandBar As CommandBar)
        ' Runs at every context-menu opening, so a button is added only when its command's
        ' CanAddtoContext is True at that moment; buttons go in in array order, with openExplorer
        ' first.
        For Each cmd As Object In m_contextCommands
            ' Late-bound: an entry without CanAddtoContext or ButtonDefinition throws a
            ' MissingMemberException here.
            If cmd.CanAddtoContext Then CommandBar.Controls.AddButton(cmd.ButtonDefinition)
        Next
    End Sub

    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        ' The handler goes first so that no context-menu event can reach m_contextCommands after
        ' the next line clears it.
        RemoveHandler m_inventorApplication.CommandManager.UserInputEvents.OnContextMenu, AddressOf UserInputEvents_OnContextMenu
        m_contextCommands = Nothing
        ' m_commands is Nothing when Activate did not get as far as building the list.
        If m_commands IsNot Nothing Then
            For Each cmd As CustomCommand In m_commands
                ' The base Dispose stops any running selection, removes the command's
                ' application-event handlers and deletes its buttons, so a later Activate can
                ' create buttons with the same internal names.
                cmd.Dispose()
            Next
        End If
        m_commands = Nothing
        m_changeDefinitions = Nothing
        ' Cleared last, after every command has let go of its handlers.
        m_inventorApplication = Nothing
    End Sub

    ''' <summary>
    ''' Left empty: commands run through their own buttons' OnExecute, which CreateButton wires up.
    ''' </summary>
    Public Sub ExecuteCommand(ByVal commandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
    End Sub

    Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
        Get
            ' No automation object is offered to other clients of the add-in.
            Return Nothing
        End Get
    End Property

End Class
