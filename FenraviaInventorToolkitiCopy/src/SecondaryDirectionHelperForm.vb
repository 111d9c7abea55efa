' Shows a small helper window offset slightly from a given screen point, whose picture click asks
' the supplied command to show its help and reports any failure in a message box captioned with
' the given title.
Imports Fenravia.InventorToolkit.Base

Public Class SecondaryDirectionHelperForm
    Public ScreenLeft As Integer
    Public ScreenTop As Integer
    Dim title As String
    Private sendercommand As CustomCommand

    ''' <summary>
    ''' Stores position, command and title for later use by the Load and click handlers.
    ''' </summary>
    Public Sub New(ScreenLeftInput As Integer, ScreenTopInput As Integer, icopycommand As CustomCommand, ByVal titleInput As String)
        ScreenLeft = ScreenLeftInput
        ScreenTop = ScreenTopInput
        sendercommand = icopycommand
        title = titleInput
        InitializeComponent()
    End Sub

    Private Sub SecondaryDirectionHelperForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Offsets by 5 pixels, so ScreenLeft 100 puts the form at 105.
        Me.Left = ScreenLeft + 5
        Me.Top = ScreenTop + 5
        Me.Show()
    End Sub

    Private Sub SecondaryDirectionHelperForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Try
            sendercommand.Showhelp()
        Catch
            ' Any exception from Showhelp, including a null command, lands here.
            MsgBox("Failed to locate the PDF help file " & vbLf, , title)
        End Try
    End Sub

End Class
