' Shows a post-export notification dialog centred on Inventor's active view, with buttons to open
' the export folder or the exported file. The constructor stores its arguments in Shared fields.
' The Load handler and click handlers read those fields, so constructing another instance changes
' what every open instance uses. Flags given at construction decide which open buttons stay
' enabled.
Imports Inventor
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class NotifyForm
    Public Shared IsSingleExportLocation As Boolean
    Public Shared CanOpenFile As Boolean
    Public Shared ExportLocation As String
    Public Shared ExportFile As String

    Public Shared NotifyText As String
    Public Shared ThisApplication As Inventor.Application

    Sub New(ByVal ThisApplicationInput As Inventor.Application, ByVal NotifyTextInput As String, ByVal IsSingleExportLocationInput As Boolean, ByVal CanOpenFileInput As Boolean, ByVal ExportLocationInput As String, ByVal ExportFileInput As String)


        ' Stored before InitializeComponent; the Load handler reads these when the form is shown.
        NotifyText = NotifyTextInput
        ThisApplication = ThisApplicationInput
        IsSingleExportLocation = IsSingleExportLocationInput
        CanOpenFile = CanOpenFileInput
        ExportFile = ExportFileInput
        ExportLocation = ExportLocationInput

        ' Dette kald er påkrævet af Windows Form Designer.
        InitializeComponent()

        ' Tilføj enhver initialisering efter InitializeComponent() kaldet.
    End Sub

    Private Sub UpdateFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        LabelNotification.Text = NotifyText

        'Center the form on Inventor's active view
        Dim oView = ThisApplication.ActiveView
        Dim Top As Long, Left As Long, Height As Long, Width As Long
        oView.GetWindowExtents(Top, Left, Height, Width)
        ' Centres horizontally, e.g. view Left 100 and Width 800 with form width 400 gives 100 +
        ' 400 - 200 = 300.
        Me.Left = Left + Width / 2 - Me.Width / 2
        Me.Top = Top + Height / 2 - Me.Height / 2

        If CanOpenFile = False Then
            ButtonOpenExported.Enabled = False
        End If

        If IsSingleExportLocation = False Then
            ButtonOpenFolder.Enabled = False
        End If

        ' Setting TopMost on then off raises the form above Inventor once without keeping it above
        ' other windows.
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub ButtonOpenFolder_Click(sender As Object, e As EventArgs) Handles ButtonOpenFolder.Click
        Try
            ' Quoting the path keeps folders containing spaces as one Explorer argument.
            System.Diagnostics.Process.Start("explorer.exe", """" & ExportLocation & """")
            ' Closing happens only after the start succeeds, so on failure the dialog stays open
            ' behind the message.
            Me.Close()
            Me.Dispose()
        Catch
            MsgBox("Cannot open the export folder shown below:" + vbLf + vbLf + ExportLocation, , "Fenravia Auto-Export")
        End Try
    End Sub

    Private Sub ButtonOpenExported_Click(sender As Object, e As EventArgs) Handles ButtonOpenExported.Click
        Try
            ' Opens the file with the program Windows associates with its type.
            System.Diagnostics.Process.Start((ExportLocation & "\\") + ExportFile)
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            MsgBox("Cannot open the file below:" + vbLf + vbLf + "Is there a default program assigned to this file type in Windows?", , "Fenravia Auto-Export")
        End Try
    End Sub
End Class
