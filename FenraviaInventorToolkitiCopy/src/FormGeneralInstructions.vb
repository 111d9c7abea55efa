''' <summary>
''' Shows a message in a label, placed 5 pixels right of and below the point the caller gives. The
''' constructor stores the position, message, title and calling command before InitializeComponent,
''' and the Load handler then applies them. Clicking PictureBox1 asks the stored command to show
''' help. If that call throws, a message box with the stored title appears instead.
''' </summary>
Public Class FormGeneralInstructions
    Public ScreenLeft, ScreenTop As Integer
    Public MSG As String

    Private title As String
    Private senderCommand As Fenravia.InventorToolkit.Base.CustomCommand

    Private Sub FormGeneralInstructions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each coordinate is shifted by 5, so a caller point of (100, 200) puts the form's corner
        ' at (105, 205).
        Me.Left = ScreenLeft + 5
        Me.Top = ScreenTop + 5
        LabelInstruction.Text = MSG
        Me.Show()

    End Sub

    Public Sub New(ByVal ScreenLeftInput As Integer, ByVal ScreenTopInput As Integer, ByVal MSGInput As String, ByVal titleInput As String, ByVal icopycommand As Fenravia.InventorToolkit.Base.CustomCommand)
        ScreenLeft = ScreenLeftInput
        ScreenTop = ScreenTopInput
        MSG = MSGInput
        title = titleInput
        senderCommand = icopycommand 'Capture main icopy command for help button use
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.


    End Sub

    Private Sub FormGeneralInstructions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    ''' <summary>
    ''' Any exception from Showhelp reaches the Catch, so the same message appears whatever the
    ''' cause.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Try
            senderCommand.Showhelp()
        Catch
            MsgBox("Failed to locate the PDF help file" & vbLf, , title)
        End Try
    End Sub
End Class
