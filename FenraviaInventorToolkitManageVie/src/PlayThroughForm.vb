' Drives a small window that steps through a caller-supplied list of design view representation
' names in the active Inventor assembly, activating one at a time. The constructor stores the
' application, the representation collection, the name list, the main form and display options.
' Load resolves the representations manager from the active assembly and shows the first name. The
' Forward and Reverse handlers look up where the active representation sits in the list and move
' one step, wrapping at either end. They optionally refit the view, and closing the window hides
' this form and shows the main form again.
Imports Inventor

Public Class PlayThroughForm
    Public InvApp As Inventor.Application = Nothing
    Public oViewReps As Inventor.DesignViewRepresentations
    Public oListReps As List(Of String)
    Public oMGR As Inventor.RepresentationsManager = Nothing
    Public oMainFormRef As Form = Nothing

    Private title As String
    Private fitToScreen As Boolean
    Private zoomWithTransition As Boolean


    Public Sub New(ByVal InvAppInput As Inventor.Application, ByRef oViewRepsInput As Inventor.DesignViewRepresentations, ByVal oListRepsInput As List(Of String), mainFormInput As Form, titleInput As String,
                   fitToScreenInput As Boolean, zoomWithTransitionInput As Boolean)
        Me.InitializeComponent()
        InvApp = InvAppInput
        oViewReps = oViewRepsInput
        oListReps = oListRepsInput
        oMainFormRef = mainFormInput
        title = titleInput
        fitToScreen = fitToScreenInput
        zoomWithTransition = zoomWithTransitionInput
    End Sub

    ''' <summary>
    ''' Starts by centering the form on the primary screen, but SetPosOfForm later moves it. The
    ''' name list must hold at least one entry, because the first entry is activated straight away.
    ''' </summary>
    Private Sub PlayThroughForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim screenBounds As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Left = CInt((screenBounds.Width - Me.Width) / 2)
        Me.Top = CInt((screenBounds.Height - Me.Height) / 2)

        Dim oASMDoc As Inventor.AssemblyDocument = Nothing

        ' If the active edit document is not an assembly, the cast throws. The window then
        ' explains this, closes, restores the main form and stops before touching oMGR.
        Try
            oASMDoc = CType(InvApp.ActiveEditDocument, Inventor.AssemblyDocument)
        Catch
            MsgBox("The assembly file must be active to use this command", MsgBoxStyle.OkOnly, title)
            Me.Close()
            oMainFormRef.Visible = True
            Return
        End Try


        Dim oASMCompDef As Inventor.AssemblyComponentDefinition = oASMDoc.ComponentDefinition
        oMGR = oASMCompDef.RepresentationsManager
        oMGR.DesignViewRepresentations.Item(oListReps.Item(0)).Activate()
        Me.LabelViewingCurrent.Text = "Viewing: " & oMGR.ActiveDesignViewRepresentation.Name & " (1 of " & oListReps.Count & ")"
        SetPosOfForm()

        ' With a single representation there is nowhere to step, so both navigation buttons are
        ' hidden.
        If oListReps.Count = 1 Then
            Me.ButtonForward.Visible = False
            Me.ButtonReverse.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Pins the form 10 pixels in from the top-left corner of the active Inventor view's window,
    ''' using the extents returned through the ByRef arguments.
    ''' </summary>
    Sub SetPosOfForm()

        Dim av As Inventor.View = InvApp.ActiveView
        Dim top As Long, left As Long, right As Long, bottom As Long
        av.GetWindowExtents(top, left, right, bottom)

        Dim width As Double = Me.LabelViewingCurrent.Width
        Dim height As Double = Me.LabelViewingCurrent.Height
        Dim lvl As System.Drawing.Point = Me.LabelViewingCurrent.Location
        Dim f1p As System.Drawing.Point = Me.Location
        Me.Left = left + 10
        Me.Top = top + 10
    End Sub

    Private Sub ButtonReverse_Click(sender As Object, e As EventArgs) Handles ButtonReverse.Click
        Dim currentLoc As Integer = 0
        Dim repName As String = ""
        Dim currentRep As Inventor.DesignViewRepresentation = oMGR.ActiveDesignViewRepresentation
        ' Turns the position into a 1-based value, so 0 means the active representation is not in
        ' the list. For example, with three names and the second active, IndexOf gives 1 and
        ' currentLoc is 2. The code then activates item 0, and the label reads "1 of 3".
        currentLoc = oListReps.IndexOf(currentRep.Name) + 1
        If currentLoc > 1 Then
            repName = oListReps.Item(currentLoc - 2)
            oViewReps.Item(repName).Activate()
            currentLoc = (currentLoc - 2)
        Else
            oViewReps.Item(oListReps.Item(oListReps.Count - 1)).Activate()
            currentLoc = oListReps.Count - 1
        End If
        Me.LabelViewingCurrent.Text = "Viewing: " & oMGR.ActiveDesignViewRepresentation.Name & " (" & currentLoc + 1 & " of " & oListReps.Count & ")"
        If fitToScreen = True Then
            ZoomAll(InvApp)
        End If
    End Sub

    Private Sub ButtonForward_Click(sender As Object, e As EventArgs) Handles ButtonForward.Click
        Dim currentLoc As Integer = 0
        Dim repName As String = ""
        Dim currentRep As Inventor.DesignViewRepresentation = oMGR.ActiveDesignViewRepresentation
        ' The 1-based position of the current entry equals the 0-based index of the next one.
        ' Item(currentLoc) therefore steps forward, and currentLoc + 1 in the label is that
        ' entry's 1-based position.
        currentLoc = oListReps.IndexOf(currentRep.Name) + 1

        If oListReps.Count <> currentLoc Then
            repName = oListReps.Item(currentLoc)
            oViewReps.Item(repName).Activate()

        Else
            oViewReps.Item(oListReps.Item(0)).Activate()
            currentLoc = 0
        End If
        Me.LabelViewingCurrent.Text = "Viewing: " & oMGR.ActiveDesignViewRepresentation.Name & " (" & currentLoc + 1 & " of " & oListReps.Count & ")"

        If fitToScreen = True Then
            ZoomAll(InvApp)
        End If
    End Sub

    ''' <summary>
    ''' Fits the whole model in the active view. When zoomWithTransition is set, it uses the view's
    ''' animated Fit. Otherwise it fits the camera and applies it immediately, with no animation.
    ''' </summary>
    Public Sub ZoomAll(m_InventorApplication As Inventor.Application)

        If zoomWithTransition = True Then
            m_InventorApplication.ActiveView.Fit(True)
        Else
            Dim oCamera As Inventor.Camera
            oCamera = m_InventorApplication.ActiveView.Camera
            oCamera.Fit()
            oCamera.ApplyWithoutTransition()
        End If
    End Sub

    ''' <summary>
    ''' Closes and disposes this window, then brings the hidden main form back and gives it focus.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
        Me.Dispose()
        oMainFormRef.Visible = True
        oMainFormRef.Focus()
    End Sub

End Class
