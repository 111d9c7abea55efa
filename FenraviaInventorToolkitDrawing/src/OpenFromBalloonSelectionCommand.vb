' Opens the file that a drawing balloon refers to. A click starts the command, which subscribes to
' selection events and calls EnableInteraction. When the first selected item is already a balloon
' it is used straight away; otherwise the user picks one balloon through a balloon-only,
' single-select filter. Either way the balloon is stored in m_Selected, interaction ends, and
' ExecuteCommand stops the command before passing the balloon to OpenFromBalloonSelectionRequest,
' whose OnExecute opens the referenced file. CanAddtoContext reports whether the current selection
' suits the command.
Imports InvAppl = Inventor.Application
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base.Interaction

Partial Public Class OpenFromBalloonSelectionCommand
    Inherits CustomCommand
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Int32, ByVal inventorApp As InvAppl, ByVal addinChangeDefinitions As ChangeDefinitions)
        MyBase.New()
        cmdStdIcon = My.Resources.openFromBalloonSmall
        cmdLargeIcon = My.Resources.openFromBalloonLarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, _
                     "Open a ballooned component", "Open a ballooned component", cmdStdIcon, cmdLargeIcon, _
                     ButtonDisplayEnum.kAlwaysDisplayText, False)
        ' Registers chgreqName with the add-in's change definitions, and ExecuteCommand submits
        ' its request under the same name.
        addinChangeDefinitions.Add(chgreqName, cmdDisplayName)
    End Sub


#Region "Button"
    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As NameValueMap)
        If Level() = True Then
            If m_commandIsRunning = True Then
                StopCommand()
            End If
            StartCommand()
        End If
    End Sub
#End Region

#Region "COMMAND Functions"
    Overrides Sub startCommand()
        MyBase.StartCommand()
        SubscribeToEvent(InteractionTypeEnum.kObjectSelectionInteraction)
        EnableInteraction()
    End Sub
    Overrides Sub stopCommand()
        MyBase.StopCommand()
    End Sub
    Public Overrides Sub ExecuteCommand()
        stopCommand()
        Dim req As OpenFromBalloonSelectionRequest = _
            New OpenFromBalloonSelectionRequest(m_application, m_Selected, ButtonDefinition.ClientId)
        ExecuteChangeRequest(req, chgreqName, m_application.ActiveDocument)
    End Sub

    Public Overrides Sub EnableInteraction()
        MyBase.EnableInteraction()
        ' Only the first item of the select set is checked, so with several items selected the
        ' shortcut applies whenever item 1 is a balloon, and the rest are ignored.
        If m_application.ActiveDocument.SelectSet.Count > 0 AndAlso m_application.ActiveDocument.SelectSet.Item(1).Type = ObjectTypeEnum.kBalloonObject Then
            m_Selected = m_application.ActiveDocument.SelectSet.Item(1)
            DisableInteraction()
            ExecuteCommand()
        Else
            'uses interaction event to capture single pick
            ' selection of a balloon
            m_selectEvents.ClearSelectionFilter()
            m_selectEvents.ResetSelections()
            m_selectEvents.AddSelectionFilter(SelectionFilterEnum.kDrawingBalloonFilter)
            ' Single-select with the balloon filter lets one balloon through per pick, and
            ' OnSelect then uses it.
            m_selectEvents.SingleSelectEnabled = True
            m_interactionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInSelectArrow)
            m_interactionEvents.StatusBarText = "Select Balloon to open Reference"
        End If
    End Sub
    Public Overrides Sub DisableInteraction()
        MyBase.DisableInteraction()
        m_interactionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInArrow)
    End Sub
    Overrides Sub OnPreSelect(ByVal preSelectEntity As Object, ByRef doHighlight As Boolean, ByVal morePreSelectEntities As ObjectCollection, ByVal selectionDevice As SelectionDeviceEnum, ByVal modelPosition As Inventor.Point, ByVal viewPosition As Point2d, ByVal invView As Inventor.View)
        Try
            doHighlight = True
        Catch
        End Try
    End Sub

    Overrides Sub OnSelect(ByVal justSelectedEntities As ObjectsEnumerator, ByVal selectionDevice As SelectionDeviceEnum, ByVal modelPosition As Inventor.Point, ByVal viewPosition As Point2d, ByVal invView As Inventor.View)
        Try
            If justSelectedEntities.Count > 0 Then


                ' Only the first entity of the selection event is kept.
                m_Selected = justSelectedEntities.Item(1)
                DisableInteraction()
                ExecuteCommand()
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "Property"
    Public ReadOnly Property CanAddtoContext As Boolean
        Get
            ' Reads the select set of ActiveEditDocument, not of ActiveDocument, which the command
            ' itself uses.
            Dim sSet As SelectSet = m_application.ActiveEditDocument.SelectSet

            ' Returns True only when exactly one selected item casts to a Balloon, so two
            ' balloons, or one balloon plus a view, give False.
            If sSet.Count <> 1 Then Return False

            Dim bln As Inventor.Balloon = TryCast(sSet.Item(1), Inventor.Balloon)
            If Not bln Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Request"

    Partial Public Class OpenFromBalloonSelectionRequest
        Inherits ChangeRequest

        Sub New(ByVal invApplication As Inventor.Application, ByVal SelectedBalloon As Inventor.Balloon, ByVal clsID As String)
            MyBase.New(clsID)
            Me.m_application = invApplication
            Me.m_SelectedBalloon = SelectedBalloon
        End Sub

        Overrides Sub OnExecute(ByVal cmdDocument As Inventor.Document, ByVal context As Inventor.NameValueMap, ByVal succeeded As Boolean)
            Try
                ' The path comes from the first value set's first referenced file, so a balloon
                ' with no value sets or references throws here and the message box below reports
                ' it.
                Dim FilePath As String = m_SelectedBalloon.BalloonValueSets.Item(1).ReferencedFiles.Item(1).FullFileName
                ' A path that does not exist on disk is skipped without any message, and the True
                ' argument opens the document visibly.
                If System.IO.File.Exists(FilePath) Then
                    m_application.Documents.Open(FilePath, True)
                End If
            Catch ex As Exception
                MsgBox("The referenced file could not be opened." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End Sub
    End Class
#End Region
End Class
