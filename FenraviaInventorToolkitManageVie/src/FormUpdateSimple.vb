''' <summary>
''' A progress form that runs a view-rep update on a BackgroundWorker as soon as it loads. The
''' constructor only stores settings. Passing no grid switches the form to quick mode, where the
''' worker calls QuickUpdate.MainCode2. Otherwise the worker forwards every stored setting, with the
''' grid and buttons, to ViewRepsManageForm.ApplyFromForm. Either path writes a timing message to
''' the status bar. On completion the form closes itself, reports any worker exception, and disposes
''' itself.
''' </summary>
Public Class FormUpdateSimple

    Public GenerateAll As Boolean
    Public DataGridView1 As System.Windows.Forms.DataGridView =Nothing
    Public ButtSing As System.Windows.Forms.Button =Nothing
    Public ButtMult As System.Windows.Forms.Button =nothing
    Public ButtBOM As System.Windows.Forms.Button = Nothing
    ''' <summary>
    ''' This is set to True only by the constructor, and only when it receives no grid.
    ''' </summary>
    Public IsQuickUpdate As Boolean = False
    Public InvApp As Inventor.Application =Nothing
    Public MainManageForm As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' This is read only in quick mode.
    ''' </summary>
    Private quickUpdater As QuickUpdate
    Private ignoreCase As Boolean
    Private AllLevels As Boolean
    Private PartsAndAssemblies As Boolean
    Private includeVirtual As Boolean
    Private notifyifquantityexceeds As Integer
    Private lockafter As Boolean
    Private fittoScreenOnCreate As Boolean
    Private installloc As String
    Private renumberBOM As Boolean
    Private fitToScreen As Boolean
    Private zoomWithTransition As Boolean
    Private includeFNInBOM As Boolean
    Private oneOccurrenceOnly As Boolean
    Private attributeSetName As String

    Public Sub New(ByVal InvAppInput As Inventor.Application, GenAll As Boolean, ByRef DGV1 As System.Windows.Forms.DataGridView, ByRef MainFormInput As Windows.Forms.Form, ByRef ButtSingInput As Windows.Forms.Button, ByRef ButtMultInput As Windows.Forms.Button, ByRef ButtBOMInput As Windows.Forms.Button, ignoreCaseInput As Boolean, AllLevelsInput As Boolean, PartsAndAssembliesInput As Boolean, includeVirtualInput As Boolean, notifyifquantityexceedsInput As Integer, lockafterInput As Boolean, fittoscreenoncreateInput As Boolean, installLocInput As String, renumberBOMinput As Boolean, fittoScreenInput As Boolean, zoomWithTransitionInput As Boolean, includeFNInBomInput As Boolean, oneOccurrenceOnlyInput As Boolean, attributeSetNameInput As String, Optional ByVal quickupdateInput As QuickUpdate = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InvApp = InvAppInput
        GenerateAll = GenAll
        MainManageForm = MainFormInput
        quickUpdater=quickupdateInput
        ignoreCase = ignoreCaseInput
        AllLevels = AllLevelsInput
        PartsAndAssemblies = PartsAndAssembliesInput
        includeVirtual = includeVirtualInput
        notifyifquantityexceeds = notifyifquantityexceedsInput
        lockafter = lockafterInput
        fittoScreenOnCreate = fittoscreenoncreateInput
        installloc = installLocInput
        renumberBOM = renumberBOMinput
        fitToScreen = fittoScreenInput
        zoomWithTransition = zoomWithTransitionInput
        includeFNInBOM = includeFNInBomInput
        oneOccurrenceOnly = oneOccurrenceOnlyInput
        attributeSetName = attributeSetNameInput


        ' The early exit leaves DataGridView1 and the three button fields as Nothing. That is why
        ' DoWork must return before ApplyFromForm in quick mode.
        If DGV1 Is Nothing = True Then
            IsQuickUpdate = True
            Exit Sub
        End If

        DataGridView1 = DGV1
        ButtSing = ButtSingInput
        ButtMult = ButtMultInput
        ButtBOM = ButtBOMInput


    End Sub

    Private Sub FormUpdateSimple_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The worker is started before the window is positioned. DoWork runs off the UI thread
        ' while Load continues.
        BackgroundWorker1.RunWorkerAsync()
        Dim V As Inventor.View = InvApp.ActiveView
        Dim Top As Long
        Dim Left As Long
        Dim Width As Long
        Dim Height As Long
        ' GetWindowExtents fills the four ByRef variables with the active view's window rectangle.
        V.GetWindowExtents(Top, Left, Width, Height)
        ' This centres the form on the view. For example, Left 100, Width 1000 and a form width of
        ' 400 give 100 + 500 − 200 = 400.
        Me.Left = CInt(Left + (Width / 2) - (Me.Width / 2))
        Me.Top = CInt(Top + (Height / 2) - (Me.Height / 2))
    End Sub


    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        If IsQuickUpdate = True Then
            ' Wall-clock timing. An elapsed time of 3.456 s is shown as "3.46" by the "0.00"
            ' format.
            Dim t0 As Date = Now
            quickUpdater.MainCode2()
            Dim t1 As Date = Now
            Dim elapsed As TimeSpan = t1.Subtract(t0)
            InvApp.StatusBarText = "Update Complete....All Managed View Reps Processed in " & (elapsed.TotalSeconds).ToString("0.00") & " Seconds..."
            Exit Sub
        End If

        ' Both counters start at zero and empty. The status text below shows whatever values they
        ' hold after ApplyFromForm returns.
        Dim numberOfViewReps As Integer = 0
        Dim numberOfViewRepsTime As String = ""

        ViewRepsManageForm.ApplyFromForm(GenerateAll, DataGridView1, ButtSing, ButtMult, ButtBOM, numberOfViewReps, numberOfViewRepsTime, InvApp, ignoreCase, AllLevels, PartsAndAssemblies, includeVirtual, notifyifquantityexceeds, lockafter, fittoScreenOnCreate, installloc, renumberBOM, fitToScreen, zoomWithTransition, includeFNInBOM, oneOccurrenceOnly, attributeSetName)
        InvApp.StatusBarText = "Update Complete. " & numberOfViewReps & " View Rep(s) Processed in " & numberOfViewRepsTime & " Seconds."

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' This handler runs on the UI thread. An exception thrown in DoWork arrives here in
        ' e.Error instead of being raised. The form closes before the message box appears, so the
        ' box is not shown over the form.
        Me.Close()
        If e.Error IsNot Nothing Then
            System.Windows.Forms.MessageBox.Show("Update failed: " & e.Error.Message)
        End If
        Me.Dispose()
    End Sub
End Class
