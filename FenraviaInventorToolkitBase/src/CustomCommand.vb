Imports System.IO
Imports System.Text.RegularExpressions
Imports Fenravia.InventorToolkit.Base.Interaction

''' <summary>
''' The base of every toolkit command: its button, the level it needs, its selection events, its
''' change requests, the application events it may handle, and its help.
''' </summary>
Public MustInherit Class CustomCommand

    ''' <summary>The toolkit's help file, looked for beside this assembly.</summary>
    Public Const HelpFileName As String = "FenraviaInventorToolkit.pdf"

    Protected m_application As Inventor.Application
    Protected m_commandIsRunning As Boolean
    Protected m_selectEvents As SelectEvents
    Protected m_interactionEvents As InteractionEvents
    Protected m_CancelCmd As ButtonDefinition
    Protected m_SkipCmd As ButtonDefinition

    Protected cmdStdIcon As Object
    Protected cmdLargeIcon As Object
    Protected cmdDisplayName As String
    Protected cmdInternalName As String
    Protected cmdDescription As String
    Protected cmdTooltip As String
    Protected helpbookmark As String = ""
    Protected regArea As String = ""

    Private m_buttonDefinition As ButtonDefinition
    Private m_level As Integer
    Private m_appLevel As Integer

    ''' <summary>Names the command after its class: "SketchVisibilityOnCommand" shows as "Sketch Visibility On".</summary>
    Public Sub New()
        Dim className As String = Me.GetType().Name
        cmdInternalName = "Fenravia." & Me.GetType().FullName
        ' Words start at capitals; a word like "iLogic" or "iCopy" stays whole.
        Dim words As String = Regex.Replace(Regex.Replace(className, "_?Command$", ""), "(?<=[a-z])(?=i[A-Z])", " ")
        cmdDisplayName = Regex.Replace(words, "(?<=[a-z])(?<!\bi)(?=[A-Z])", " ").Replace("_", " ").Trim()
        cmdDescription = cmdDisplayName
        cmdTooltip = cmdDisplayName
    End Sub

    Public ReadOnly Property ButtonDefinition As ButtonDefinition
        Get
            Return m_buttonDefinition
        End Get
    End Property

    ''' <summary>
    ''' Makes the command's button and joins its click and the application's save, open and
    ''' file-metadata events to the command's handlers.
    ''' </summary>
    Public Sub CreateButton(ByVal level As Integer, ByVal appLevel As Integer, ByVal app As Inventor.Application,
                            ByVal displayName As String, ByVal internalName As String, ByVal commandType As CommandTypesEnum,
                            ByVal clientId As String, ByVal description As String, ByVal tooltip As String,
                            ByVal stdIcon As Object, ByVal largeIcon As Object,
                            Optional ByVal buttonDisplay As ButtonDisplayEnum = ButtonDisplayEnum.kDisplayTextInLearningMode,
                            Optional ByVal pressed As Boolean = False)
        m_level = level
        m_appLevel = appLevel
        m_application = app
        m_buttonDefinition = app.CommandManager.ControlDefinitions.AddButtonDefinition(displayName, internalName, commandType,
                                clientId, description, tooltip, stdIcon, largeIcon, buttonDisplay)
        m_buttonDefinition.Pressed = pressed
        AddHandler m_buttonDefinition.OnExecute, AddressOf ButtonDefinition_OnExecute
        AddHandler app.ApplicationEvents.OnSaveDocument, AddressOf AppEvent_OnSaveDocument_Handler
        AddHandler app.ApplicationEvents.OnOpenDocument, AddressOf AppEvent_OnOpenDocument_Handler
        AddHandler app.FileUIEvents.OnPopulateFileMetadata, AddressOf OnPopulateFileMetadata
    End Sub

    ''' <summary>True when the level the add-in runs at reaches the level the command needs.</summary>
    Public Function Level() As Boolean
        Return m_appLevel >= m_level
    End Function

    ''' <summary>Deletes the command's buttons and lets its event handlers go.</summary>
    Public Overridable Sub Dispose()
        StopCommand()
        If m_buttonDefinition Is Nothing Then Return
        RemoveHandler m_buttonDefinition.OnExecute, AddressOf ButtonDefinition_OnExecute
        RemoveHandler m_application.ApplicationEvents.OnSaveDocument, AddressOf AppEvent_OnSaveDocument_Handler
        RemoveHandler m_application.ApplicationEvents.OnOpenDocument, AddressOf AppEvent_OnOpenDocument_Handler
        RemoveHandler m_application.FileUIEvents.OnPopulateFileMetadata, AddressOf OnPopulateFileMetadata
        ' Its buttons go too, so that the add-in activated again can make them anew.
        For Each button As ButtonDefinition In {m_buttonDefinition, m_SkipCmd, m_CancelCmd}
            If button IsNot Nothing Then button.Delete()
        Next
        m_buttonDefinition = Nothing
    End Sub

    Protected Overridable Sub ButtonDefinition_OnExecute(ByVal Context As NameValueMap)
        If Level() Then ExecuteCommand()
    End Sub

    Public Overridable Sub ExecuteCommand()
    End Sub

    Public Overridable Sub StartCommand()
        m_commandIsRunning = True
    End Sub

    ''' <summary>Ends the command's selection, if any, and marks it stopped.</summary>
    Public Overridable Sub StopCommand()
        If m_interactionEvents IsNot Nothing Then
            RemoveHandler m_selectEvents.OnPreSelect, AddressOf SelectEvents_OnPreSelect
            RemoveHandler m_selectEvents.OnSelect, AddressOf OnSelect
            m_interactionEvents.Stop()
            m_interactionEvents = Nothing
            m_selectEvents = Nothing
        End If
        m_commandIsRunning = False
    End Sub

    Public Overridable Sub EnableInteraction()
        If m_interactionEvents IsNot Nothing Then m_interactionEvents.Start()
    End Sub

    Public Overridable Sub DisableInteraction()
        If m_interactionEvents IsNot Nothing Then m_interactionEvents.Stop()
    End Sub

    ''' <summary>Starts interaction events whose select events feed OnPreSelect and OnSelect.</summary>
    Public Sub SubscribeToEvent(ByVal interactionType As InteractionTypeEnum)
        If m_interactionEvents IsNot Nothing Then m_interactionEvents.Stop()
        m_interactionEvents = m_application.CommandManager.CreateInteractionEvents()
        m_selectEvents = m_interactionEvents.SelectEvents
        AddHandler m_selectEvents.OnPreSelect, AddressOf SelectEvents_OnPreSelect
        AddHandler m_selectEvents.OnSelect, AddressOf OnSelect
    End Sub

    Private Sub SelectEvents_OnPreSelect(ByRef PreSelectEntity As Object, ByRef DoHighlight As Boolean, ByRef MorePreSelectEntities As ObjectCollection,
                                         ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
        OnPreSelect(PreSelectEntity, DoHighlight, MorePreSelectEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub

    Public Overridable Sub OnPreSelect(ByVal preSelectEntity As Object, ByRef doHighlight As Boolean, ByVal morePreSelectEntities As ObjectCollection,
                                       ByVal selectionDevice As SelectionDeviceEnum, ByVal modelPosition As Point, ByVal viewPosition As Point2d, ByVal view As View)
    End Sub

    Public Overridable Sub OnSelect(ByVal justSelectedEntities As ObjectsEnumerator, ByVal selectionDevice As SelectionDeviceEnum,
                                    ByVal modelPosition As Point, ByVal viewPosition As Point2d, ByVal view As View)
    End Sub

    Public Overridable Sub AppEvent_OnSaveDocument_Handler(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As EventTimingEnum,
                                                           ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        HandlingCode = HandlingCodeEnum.kEventNotHandled
    End Sub

    Public Overridable Sub AppEvent_OnOpenDocument_Handler(ByVal DocumentObject As _Document, ByVal FullDocumentName As String, ByVal BeforeOrAfter As EventTimingEnum,
                                                           ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        HandlingCode = HandlingCodeEnum.kEventNotHandled
    End Sub

    Public Overridable Sub OnPopulateFileMetadata(ByVal FileMetadataObjects As ObjectsEnumerator, ByVal Formulae As String,
                                                  ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        HandlingCode = HandlingCodeEnum.kEventNotHandled
    End Sub

    ''' <summary>
    ''' Runs the request through the change processor of the ChangeDefinition the command
    ''' registered under name, as one undoable step on doc.
    ''' </summary>
    Public Sub ExecuteChangeRequest(ByVal request As ChangeRequest, ByVal name As String, ByVal doc As Document)
        Dim definition As ChangeDefinition = m_application.ChangeManager(m_buttonDefinition.ClientId)(name)
        Dim processor As ChangeProcessor = definition.CreateChangeProcessor()
        AddHandler processor.OnExecute, Sub(Document As _Document, Context As NameValueMap, ByRef Succeeded As Boolean)
                                            request.OnExecute(CType(Document, Document), Context, Succeeded)
                                        End Sub
        processor.Execute(doc)
    End Sub

    ''' <summary>Opens the toolkit's help file at helpbookmark; throws when the file can't be found or opened.</summary>
    Public Sub Showhelp()
        Dim helpFile As String = Path.Combine(Path.GetDirectoryName(GetType(CustomCommand).Assembly.Location), HelpFileName)
        If Not File.Exists(helpFile) Then Throw New FileNotFoundException("The toolkit's help file was not found", helpFile)
        Process.Start(New ProcessStartInfo(helpFile & "#nameddest=" & helpbookmark) With {.UseShellExecute = True})
    End Sub

End Class
