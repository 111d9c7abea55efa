' Runs an interactive assembly command that takes one component occurrence and submits a
' ToggleSuppresionRequest for it as a change request on the active document. A press checks
' Level(), stops any running session, rejects non-assembly environments, clears the stored
' occurrence and calls StartCommand. An occurrence already in the select set is used at once;
' otherwise the user picks one and OnSelect stores it. Both paths disable interaction and call
' ExecuteCommand.
Imports System.Windows
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Interaction
Imports Fenravia.Common.NetUtils

Public Class ToggleSuppressionCommand
    Inherits CustomCommand

    ' The name the command's change definition is registered under.
    Private Const chgreqName As String = "FenraviaToggleSuppression"
    ''' <summary>
    ''' Cleared on every press, then filled either from the select set or in OnSelect before
    ''' ExecuteCommand reads it.
    ''' </summary>
    Private m_SelectedOccurrence As ComponentOccurrence

    Sub New(cmdClientID As String,
            appLevel As Integer,
            inventorApp As Inventor.Application,
            addinChangeDefinitions As Inventor.ChangeDefinitions)

        MyBase.New()

        cmdStdIcon = My.Resources.ico16MCSuppress
        cmdLargeIcon = My.Resources.ico32MCSuppress

        CreateButton(1,
                      appLevel,
                      inventorApp,
                      cmdDisplayName,
                      cmdInternalName,
                      Inventor.CommandTypesEnum.kShapeEditCmdType,
                      cmdClientID,
                      "Toggle Suppression in All LODS",
                      "Toggle Suppression in All LODS",
                      cmdStdIcon,
                      cmdLargeIcon,
                      Inventor.ButtonDisplayEnum.kAlwaysDisplayText,
                      False)

        ' The change definition is registered under chgreqName here, and ExecuteCommand submits
        ' under the same name, so the two must stay equal.
        addinChangeDefinitions.Add(chgreqName, cmdDisplayName)

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)

        If Level() = False Then
            Exit Sub
        End If

        If m_commandIsRunning Then
            StopCommand()
        End If

        ' Any environment other than the assembly one gets a message box, and no session is
        ' started.
        If m_application.UserInterfaceManager.ActiveEnvironment.InternalName <> "AMxAssemblyEnvironment" Then
            MessageBox.Show("This command applies only to Assembly Environment")
            Exit Sub
        End If

        m_SelectedOccurrence = Nothing
        StartCommand()

    End Sub

    Overrides Sub StartCommand()
        MyBase.StartCommand()

        SubscribeToEvent(InteractionTypeEnum.Selection)

        EnableInteraction()

    End Sub

    Overrides Sub StopCommand()

        MyBase.StopCommand()

    End Sub

    Overrides Sub ExecuteCommand()

        ' The session is stopped before the request is built and submitted.
        StopCommand()

        Dim objRequest As New ToggleSuppresionRequest(m_application,
                                                      m_SelectedOccurrence,
                                                      ButtonDefinition.ClientId)

        ExecuteChangeRequest(objRequest, chgreqName, m_application.ActiveDocument)


    End Sub

    Overrides Sub EnableInteraction()

        Dim gotOccurrence As Boolean = False
        ' before enabling, check if an occurrence is already preselected

        MyBase.EnableInteraction()

        Try

            ' Only the first select set item is examined; a plain occurrence or an occurrence
            ' proxy qualifies, and further selected items are ignored.
            If m_application.ActiveDocument.SelectSet.Count > 0 AndAlso
            (m_application.ActiveDocument.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceObject Or
            m_application.ActiveDocument.SelectSet.Item(1).Type = ObjectTypeEnum.kComponentOccurrenceProxyObject) Then

                m_SelectedOccurrence = m_application.ActiveDocument.SelectSet.Item(1)

                ' Setting the flag makes the picking setup below be skipped once a preselected
                ' occurrence has been handled.
                gotOccurrence = True
                DisableInteraction()
                ExecuteCommand()
            End If

        Catch
        End Try

        If gotOccurrence = False Then

            ' Existing filters and selections are cleared before the occurrence filter is added,
            ' so the pick accepts only assembly occurrences, one at a time.
            m_selectEvents.ClearSelectionFilter()
            m_selectEvents.ResetSelections()

            m_selectEvents.AddSelectionFilter(SelectionFilterEnum.kAssemblyOccurrenceFilter)
            m_selectEvents.SingleSelectEnabled = True

            m_interactionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInCursorSelComp, Nothing, Nothing)

            m_interactionEvents.StatusBarText = "Select an Occurrence to toggle"
        End If

    End Sub

    Overrides Sub DisableInteraction()

        MyBase.DisableInteraction()

        ' The cursor returns to the arrow, replacing the component-select cursor set in
        ' EnableInteraction.
        m_interactionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInArrow, Nothing, Nothing)

    End Sub

    ' Overrides a method called when the hover "preselects" possible contenders
    ' (through to highlight before clicking when pointer passes over)
    Public Overrides Sub OnPreSelect(ByVal preSelectEntity As Object,
                                     ByRef doHighlight As Boolean,
                                     ByVal morePreSelectEntities As ObjectCollection,
                                     ByVal selectionDevice As SelectionDeviceEnum,
                                     ByVal modelPosition As Point,
                                     ByVal viewPosition As Point2d,
                                     ByVal invView As View)

        Try

            doHighlight = True

        Catch

        End Try

    End Sub

    Public Overrides Sub OnSelect(ByVal justSelectedEntities As ObjectsEnumerator,
                                  ByVal selectionDevice As SelectionDeviceEnum,
                                  ByVal modelPosition As Point,
                                  ByVal viewPosition As Point2d,
                                  ByVal invView As View)

        Try

            If justSelectedEntities.Count > 0 Then
                ' With single selection enabled, the first entity is the pick; an empty enumerator
                ' leaves the occurrence unset and nothing runs.
                m_SelectedOccurrence = justSelectedEntities.Item(1)
                DisableInteraction()
                ExecuteCommand()
            End If

        Catch

        End Try

    End Sub

End Class
