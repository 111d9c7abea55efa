Imports System.Windows.Forms
Imports Fenravia.Common.InventorUtils
Imports Fenravia.Common.NetUtils.RegistryUtils
Imports Microsoft.Win32

Public Class IntersectionsForm

    Dim m_application As Inventor.Application
    Dim createPoints As Boolean

    Const createPointsRegKey As String = "Create_Points"
    Dim createLines As Boolean
    Const createLinesRegKey As String = "Create_Lines"
    Dim includeOrigin As Boolean
    Const includeOriginRegKey As String = "Include_Origin"

    ''' <summary>
    ''' Shared, so each new instance replaces the registry path for every instance.
    ''' </summary>
    Public Shared regPath As String

    Sub New(App As Inventor.Application, regPrefix As String)
        'constructor for the IntersectionsForm class
        m_application = App
        regPath = regPrefix

        InitializeComponent()


        ' Read registry values or supply defaults if registry values don't exist for an unexpected reason.
        createPoints = ReadRegistry(regPath, createPointsRegKey, False, RegistryHive.CurrentUser)
        createLines = ReadRegistry(regPath, createLinesRegKey, False, RegistryHive.CurrentUser)
        includeOrigin = ReadRegistry(regPath, includeOriginRegKey, False, RegistryHive.CurrentUser)
    End Sub

    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        'executes the form and wraps it up

        ' Hide the form, but don't close it unil we're done with the current instance of Inventor.
        Me.Visible = False

        ' Save User preferences for next use of the command.
        createPoints = Me.CheckBoxCreatePoints.Checked
        WriteRegistry(regPath, createPointsRegKey, createPoints, RegistryHive.CurrentUser)

        createLines = Me.CheckBoxCreateLines.Checked
        WriteRegistry(regPath, createLinesRegKey, createLines, RegistryHive.CurrentUser)
        includeOrigin = Me.CheckBoxIncludeOrigin.Checked
        WriteRegistry(regPath, includeOriginRegKey, includeOrigin, RegistryHive.CurrentUser)

        Me.Close()
    End Sub

    Sub GenerateIntersectionsForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Center the form on the current Inventor window.
        Dim oView As Inventor.View = m_application.ActiveView

        Dim liTop As Long, liLeft As Long, liHeight As Long, liWidth As Long
        oView.GetWindowExtents(liTop, liLeft, liHeight, liWidth)

        ' Centres on the view extents. For example, left 100, width 1000 and form width 400 give
        ' Left = 600 - 200 = 400.
        Me.Left = CInt((liLeft + liWidth / 2) - (Me.Width / 2))
        Me.Top = CInt((liTop + liHeight / 2) - (Me.Height / 2))

        ' Set the state of the form based on last used values.
        Me.CheckBoxCreateLines.Checked = createLines
        ' Lines are set first so that their handler has already set whether the points box is
        ' enabled.
        Me.CheckBoxCreatePoints.Checked = createPoints

        'disable points if lines aren't checked
        Me.CheckBoxCreatePoints.Enabled = createLines

        ' Points are only allowed with lines. Points were set from the registry after lines, and
        ' unchecking lines fires no CheckedChanged when it was already unchecked, so this clears
        ' any stored point choice.
        If createLines = False Then
            createPoints = False
            Me.CheckBoxCreatePoints.Checked = False
        End If

        Me.CheckBoxIncludeOrigin.Checked = includeOrigin

    End Sub

    Private Sub CheckBoxCreatePoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCreatePoints.CheckedChanged
        ' Save the user's choice.
        createPoints = sender.checked
    End Sub

    Private Sub CheckBoxCreateLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCreateLines.CheckedChanged
        ' Save the user's choice.
        createLines = sender.checked

        ' Disable points creation if not creating lines
        If createLines = False Then
            createPoints = False
            Me.CheckBoxCreatePoints.Checked = False
        End If
        Me.CheckBoxCreatePoints.Enabled = createLines
    End Sub

    Private Sub CheckBoxIncludeOrigin_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxIncludeOrigin.CheckedChanged
        ' Save the user's choice.
        includeOrigin = sender.checked
    End Sub

    ''' <summary>
    ''' The fields change as soon as a box is toggled, so after Cancel these properties can still
    ''' differ from the registry. Only OK saves them.
    ''' </summary>
    Public ReadOnly Property Points
        Get
            Return createPoints
        End Get
    End Property

    Public ReadOnly Property Lines
        Get
            Return createLines
        End Get
    End Property

    Public ReadOnly Property Origin
        Get
            Return includeOrigin
        End Get
    End Property

End Class
