Imports InvAppl = Inventor.Application
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.NetUtils

Partial Public Class RenumberBalloonSelectionCommand

    Private Const chgreqName As String = "FenraviaRenumberBalloonSelection"
    ''' <summary>
    ''' Registry location in the current user hive where the renumbering direction is kept between
    ''' sessions.
    ''' </summary>
    Private Const regPath As String = "Software\Fenravia\InventorToolkit\Drawing"
    Private Const clocksettingRegkey As String = "RenumberClockwise"

    ''' <summary>The balloon renumbering starts from.</summary>
    Private m_Selected As Object
    ''' <summary>True renumbers clockwise, False anticlockwise; kept in HKCU.</summary>
    Private m_clocksetting As Boolean
    Private m_ClockCmd As ButtonDefinition
    Private m_AntiClockCmd As ButtonDefinition

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Int32, ByVal inventorApp As InvAppl, ByVal addinChangeDefinitions As ChangeDefinitions)
        MyBase.New()
        cmdStdIcon = My.Resources.renumberBalloonSmall
        cmdLargeIcon = My.Resources.renumberBalloonLarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID,
                     "Renumber balloons around the sheet", "Renumber balloons around the sheet", cmdStdIcon, cmdLargeIcon,
                     ButtonDisplayEnum.kAlwaysDisplayText, False)
        addinChangeDefinitions.Add(chgreqName, cmdDisplayName)

        ' Loads the saved direction, passing True as the fallback, before the two direction
        ' buttons are enabled from it.
        m_clocksetting = CBool(RegistryUtils.ReadRegistry(regPath, clocksettingRegkey, True, Microsoft.Win32.RegistryHive.CurrentUser))
        Dim defs As ControlDefinitions = inventorApp.CommandManager.ControlDefinitions
        m_CancelCmd = defs.AddButtonDefinition("Cancel", cmdInternalName & ".Cancel", CommandTypesEnum.kNonShapeEditCmdType, cmdClientID)
        m_ClockCmd = defs.AddButtonDefinition("Clockwise", cmdInternalName & ".Clockwise", CommandTypesEnum.kNonShapeEditCmdType, cmdClientID)
        m_AntiClockCmd = defs.AddButtonDefinition("Anticlockwise", cmdInternalName & ".Anticlockwise", CommandTypesEnum.kNonShapeEditCmdType, cmdClientID)
        ' Only the direction not currently chosen is enabled: with m_clocksetting True, Clockwise
        ' is greyed out and Anticlockwise can be clicked.
        m_ClockCmd.Enabled = Not m_clocksetting
        m_AntiClockCmd.Enabled = m_clocksetting
        AddHandler m_CancelCmd.OnExecute, AddressOf OnCancelSelection
        AddHandler m_ClockCmd.OnExecute, AddressOf OnClockSelection
        AddHandler m_AntiClockCmd.OnExecute, AddressOf OnAntiClockSelection
    End Sub

    ''' <summary>The context menu offers Cancel / Clockwise / Anticlockwise while a balloon is being picked.</summary>
    Public Overrides Sub EnableInteraction()
        MyBase.EnableInteraction()
        ' Attached each time picking starts and detached in StopCommand, so this menu is offered
        ' only while a balloon is being chosen; without the removal the handler would stay
        ' attached after the command ends.
        AddHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
        m_selectEvents.AddSelectionFilter(SelectionFilterEnum.kDrawingBalloonFilter)
        m_selectEvents.SingleSelectEnabled = True
        m_interactionEvents.StatusBarText = "Select the balloon to renumber from"
    End Sub

    Public Overrides Sub Dispose()
        m_ClockCmd.Delete()
        m_AntiClockCmd.Delete()
        MyBase.Dispose()
    End Sub

    Public Overrides Sub StopCommand()
        RemoveHandler m_application.CommandManager.UserInputEvents.OnContextMenu, AddressOf OnContextMenu
        MyBase.StopCommand()
    End Sub

End Class

''' <summary>
''' Renumbers the balloons of the picked balloon's sheet 1, 2, 3 ... in order around the sheet's
''' centre, starting at the picked balloon, clockwise or anticlockwise.
''' </summary>
Public Class RenumberBalloonSelectionRequest
    Inherits ChangeRequest

    Private ReadOnly m_application As Inventor.Application
    Private ReadOnly m_SelectedBalloon As Balloon
    Private ReadOnly m_clockwise As Boolean

    Public Sub New(ByVal invApplication As Inventor.Application, ByVal selectedBalloon As Object, ByVal clockwise As Boolean, ByVal clsID As String)
        MyBase.New(clsID)
        m_application = invApplication
        m_SelectedBalloon = selectedBalloon
        m_clockwise = clockwise
    End Sub

    ''' <summary>
    ''' Measures each balloon's angle about the sheet centre and converts it to how far round it
    ''' lies from the picked balloon in the chosen direction. It then sorts by that turn and writes
    ''' 1, 2, 3 ... in that order.
    ''' </summary>
    Public Overrides Sub OnExecute(ByVal cmdDocument As Inventor.Document, ByVal context As Inventor.NameValueMap, ByVal succeeded As Boolean)
        Dim sheet As Sheet = m_SelectedBalloon.Parent
        Dim startAngle As Double = AngleOf(sheet, m_SelectedBalloon)
        Dim sweep As New List(Of KeyValuePair(Of Double, Balloon))
        For Each b As Balloon In sheet.Balloons
            ' How far round from the picked balloon, in the chosen direction, 0 to 2 pi.
            Dim turn As Double = If(m_clockwise, startAngle - AngleOf(sheet, b), AngleOf(sheet, b) - startAngle)
            If turn < 0 Then turn += 2 * Math.PI
            ' Pins the picked balloon to 0, the lowest turn. Another balloon at exactly the same
            ' angle also gets 0. OrderBy is stable, so ties keep their sheet.Balloons order, and
            ' that order decides which of them is numbered 1.
            If b Is m_SelectedBalloon Then turn = 0
            sweep.Add(New KeyValuePair(Of Double, Balloon)(turn, b))
        Next
        Dim number As Integer = 1
        For Each entry In sweep.OrderBy(Function(e) e.Key)
            ' Only the first value set of each balloon gets the number, written as a string
            ' override. Every balloon on the sheet is overwritten, whatever it showed before.
            entry.Value.BalloonValueSets.Item(1).OverrideValue = CStr(number)
            number += 1
        Next
    End Sub

    Private Shared Function AngleOf(ByVal sheet As Sheet, ByVal b As Balloon) As Double
        ' Gives the angle in radians, from -pi to pi, of the balloon position measured from the
        ' sheet centre. The centre is taken as half the sheet width and half the sheet height.
        Return Math.Atan2(b.Position.Y - sheet.Height / 2, b.Position.X - sheet.Width / 2)
    End Function

End Class
