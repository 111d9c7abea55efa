' Hides the layer of objects the user chooses in the active document by handing them to a
' HideLayerSelectionRequest. A click clears the stored selection and starts the command, which
' subscribes to selection events and calls EnableInteraction. If objects are already selected they
' are used at once; otherwise the user picks with no filter and multi-select allowed, and OnSelect
' collects the picks. Both paths fill m_Selected, end interaction and then run ExecuteCommand,
' which stops the command before sending the request through ExecuteChangeRequest under
' chgreqName.
Imports InvAppl = Inventor.Application
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base.Interaction


Partial Public Class HideLayerSelectionCommand
    Inherits CustomCommand



#Region "command creation"
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Int32, ByVal inventorApp As InvAppl, ByVal addinChangeDefinitions As ChangeDefinitions)
        MyBase.New()
        cmdStdIcon = My.Resources.turnOffLayer
        cmdLargeIcon = My.Resources.turnOffLayer
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, _
                     "Hide Layer of selected object", "Hide Layer of selected object", cmdStdIcon, cmdLargeIcon, _
                     ButtonDisplayEnum.kAlwaysDisplayText, False)
        ' Registers chgreqName with the add-in's change definitions under the display name, and
        ' ExecuteCommand later submits its request under the same name.
        addinChangeDefinitions.Add(chgreqName, cmdDisplayName)
    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As NameValueMap)
        If Level() = True Then
            If m_commandIsRunning = True Then
                StopCommand()
            End If
            ' Clears any selection left from an earlier run so that it cannot be reused.
            m_Selected = Nothing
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
        Dim req As HideLayerSelectionRequest = _
            New HideLayerSelectionRequest(m_application, m_Selected, ButtonDefinition.ClientId)
        ExecuteChangeRequest(req, chgreqName, m_application.ActiveDocument)
    End Sub

    Public Overrides Sub EnableInteraction()
        MyBase.EnableInteraction()
        ' Every item in the current select set is copied, whatever its type, so no picking step is
        ' needed.
        If m_application.ActiveDocument.SelectSet.Count > 0 Then
            m_Selected = New List(Of Object)
            For Each obj As Object In m_application.ActiveDocument.SelectSet
                m_Selected.Add(obj)
            Next
            DisableInteraction()
            ExecuteCommand()
        Else
            'uses interaction event to capture the picked objects
            m_selectEvents.ClearSelectionFilter()
            m_selectEvents.ResetSelections()
            ' Multiple picks are allowed, and because the filter is cleared, any object type can
            ' be picked.
            m_selectEvents.SingleSelectEnabled = False
            m_interactionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInSelectArrow)
            m_interactionEvents.StatusBarText = "Select Object to Turn Off Layer"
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
        ' Any exception while collecting or executing is swallowed, so a failure here shows no
        ' message.
        Try
            If justSelectedEntities.Count > 0 Then

                ' A new list is built for each selection event and holds every entity from that
                ' event, replacing earlier picks.
                m_Selected = New List(Of Object)
                For Each obj As Object In justSelectedEntities
                    m_Selected.Add(obj)
                Next

                DisableInteraction()
                ExecuteCommand()
            End If
        Catch
        End Try
    End Sub
#End Region


End Class
