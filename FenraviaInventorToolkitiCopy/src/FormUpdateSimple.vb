' Shows a short-lived form while a BackgroundWorker runs. The form places itself from the active
' Inventor view's window extents. When the worker finishes, its completion handler closes the
' form.
Imports Inventor


Public Class FormUpdateSimple
    Public GenerateAll As Boolean
    Public DGV As DataGridView = Nothing
    Public ButtSing As Button = Nothing, ButtMult As Button = Nothing, ButtBOM As Button = Nothing
    Public IsQuickUpdate As Boolean = False
    Public InvApp As Inventor.Application = Nothing
    Public MainManageForm As Form = Nothing

    Public Sub New(ByVal InvAppInput As Inventor.Application, ByVal GenAll As Boolean, ByRef DGV1 As DataGridView, ByRef MainFormInput As Form, ByRef ButtSingInput As Button, ByRef ButtMultInput As Button, ByRef ButtBOMInput As Button)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InvApp = InvAppInput

    End Sub

    Private Sub FormUpdateSimple_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The worker starts before the form is placed, and its completion closes the form. The
        ' form therefore stays open only as long as DoWork runs.
        BackgroundWorker1.RunWorkerAsync()

        Dim oActiveView As Inventor.View = InvApp.ActiveView

        Dim Left As Long
        Dim Top As Long
        Dim Right As Long
        Dim Bottom As Long
        ' GetWindowExtents fills the four Long variables through by-reference parameters.
        oActiveView.GetWindowExtents(Left, Top, Right, Bottom)

        Me.Left = Top + Bottom / 2 - Me.Width / 2
        Me.Top = Left + Right / 2 - Me.Height / 2


    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim StartTime As DateTime = Now
        ' Both timestamps are taken back to back, so the reported time covers only the gap between
        ' these two lines.
        Dim Elapsed As TimeSpan = Now.Subtract(StartTime)
        InvApp.StatusBarText = "Update complete. Processing took " & Elapsed.TotalSeconds.ToString("0.00") & " seconds..."
    End Sub

    ''' <summary>
    ''' With the worker started from the UI thread, this handler runs on that thread, so it can
    ''' close the form directly.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Me.Close()
        Me.Dispose()

    End Sub

End Class
