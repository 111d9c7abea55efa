Imports Fenravia.InventorToolkit.Base

''' <summary>
''' Instruction picture and text shown while the primary direction of a multiple placement is
''' picked; the twin of SecondaryDirectionHelperForm. The help icon calls the owning command.
''' </summary>
Public Class PrimaryDirectionHelperForm
    Public ScreenLeft As Integer
    Public ScreenTop As Integer
    Dim title As String
    Private sendercommand As CustomCommand

    Public Sub New(ScreenLeftInput As Integer, ScreenTopInput As Integer, icopycommand As CustomCommand, ByVal titleInput As String)
        ScreenLeft = ScreenLeftInput
        ScreenTop = ScreenTopInput
        sendercommand = icopycommand
        title = titleInput
        InitializeComponent()
    End Sub

    Private Sub PrimaryDirectionHelperForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Left = ScreenLeft + 5
        Me.Top = ScreenTop + 5
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Try
            sendercommand.Showhelp()
        Catch
            MsgBox("Failed to locate the PDF help file " & vbLf, , title)
        End Try
    End Sub

End Class
