' Passes a picked entity and a direction flag, m_clocksetting, to a
' RenumberBalloonSelectionRequest. A click starts the command, which subscribes to selection
' events and calls EnableInteraction. OnSelect keeps the first picked entity, ends interaction and
' runs ExecuteCommand, which stops the command and submits the request through
' ExecuteChangeRequest under chgreqName. Context-menu buttons either switch the direction, saving
' it to the current-user registry, or cancel the command.
Imports InvAppl = Inventor.Application
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base.Interaction


Partial Public Class RenumberBalloonSelectionCommand
    Inherits CustomCommand


#Region "command overrides"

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

    Public Overrides Sub ExecuteCommand()
        stopCommand()
        Dim req As RenumberBalloonSelectionRequest = _
            New RenumberBalloonSelectionRequest(m_application, m_Selected, m_clocksetting, ButtonDefinition.ClientId)
        ExecuteChangeRequest(req, chgreqName, m_application.ActiveDocument)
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
                m_Selected = justSelectedEntities.Item(1)
                DisableInteraction()
                ExecuteCommand()
            End If
        Catch
        End Try
    End Sub

    Private Sub OnContextMenu(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CmdBar As Inventor.CommandBar)
        Try
            ' Each button is inserted at position 1, so the last one added, Cancel, ends up first
            ' in the menu, followed by Clock and then AntiClock.
            CmdBar.Controls.AddButton(m_AntiClockCmd, 1)
            CmdBar.Controls.AddButton(m_ClockCmd, 1)
            CmdBar.Controls.AddButton(m_CancelCmd, 1)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub OnCancelSelection(ByVal Context As Inventor.NameValueMap)
        Try
            ' This command is stopped first, and then whatever command Inventor has active is
            ' stopped too.
            StopCommand()
            m_application.CommandManager.StopActiveCommand()
        Catch ex As Exception
        End Try

    End Sub
    Private Sub OnClockSelection(ByVal Context As Inventor.NameValueMap)
        Try
            m_clocksetting = True
            ' The new direction is saved under the current user's registry hive; if the write
            ' throws, the flag has already changed but the button states below are not updated.
            RegistryUtils.WriteRegistry(regPath, clocksettingRegkey, m_clocksetting, Microsoft.Win32.RegistryHive.CurrentUser)
            ' Disables the option just chosen and enables the opposite one, so only the other
            ' direction can be selected next.
            m_ClockCmd.Enabled = False
            m_AntiClockCmd.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnAntiClockSelection(ByVal Context As Inventor.NameValueMap)
        Try
            m_clocksetting = False
            RegistryUtils.WriteRegistry(regPath, clocksettingRegkey, m_clocksetting, Microsoft.Win32.RegistryHive.CurrentUser)
            m_ClockCmd.Enabled = True
            m_AntiClockCmd.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Property"
    Public ReadOnly Property CanAddtoContext As Boolean
        Get
            Dim sSet As SelectSet = m_application.ActiveEditDocument.SelectSet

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

End Class
