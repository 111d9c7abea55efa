Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Fenravia.InventorToolkit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host's part in a test: the Inventor stand-in with the add-in activated, buttons clicked as a
''' user clicks them, and the project's own dialogs answered as a user would.
''' </summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly App As New Inventor.Application()
    Public ReadOnly AddIn As New StandardAddInServer()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "fenravia-tests", Guid.NewGuid().ToString("N"))

    ''' <summary>Texts of the message boxes the user saw, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    Private ReadOnly m_answers As New Queue(Of Action(Of Form))
    Private m_watcher As Thread
    Private m_stop As Boolean

    Public Sub New()
        Directory.CreateDirectory(Folder)
        AddIn.Activate(New Inventor.ApplicationAddInSite(App), True)
    End Sub

    ''' <summary>Clicks the button of the command of that class.</summary>
    Public Sub Click(commandClass As String)
        Dim button As Inventor.ButtonDefinition = Nothing
        For Each def As Inventor.ControlDefinition In App.CommandManager.ControlDefinitions
            If def.InternalName.EndsWith("." & commandClass) Then button = CType(def, Inventor.ButtonDefinition)
        Next
        If button Is Nothing Then Throw New ArgumentException("No button for " & commandClass)
        button.Execute()
    End Sub

    ''' <summary>Queues the user's answer to the next dialog that opens: a button's text, clicked.</summary>
    Public Sub Answer(buttonText As String)
        Answer(Sub(f) ClickButton(f, buttonText))
    End Sub

    ''' <summary>Queues an action on the next dialog that opens (run on the dialog's own thread).</summary>
    Public Sub Answer(action As Action(Of Form))
        SyncLock m_answers
            m_answers.Enqueue(action)
        End SyncLock
        If m_watcher Is Nothing Then
            m_watcher = New Thread(AddressOf Watch) With {.IsBackground = True}
            m_watcher.Start()
        End If
    End Sub

    Public Shared Sub ClickButton(form As Form, text As String)
        Dim b As Button = FindControls(Of Button)(form).FirstOrDefault(Function(c) c.Text.Replace("&", "") = text)
        If b Is Nothing Then Throw New InvalidOperationException("No button " & text & " on " & form.Text)
        b.PerformClick()
    End Sub

    ''' <summary>The control of that name and type below parent.</summary>
    Public Shared Function FindControl(Of T As Control)(parent As Control, name As String) As T
        Return FindControls(Of T)(parent).First(Function(c) c.Name = name)
    End Function

    ''' <summary>The proxy of a native object in the occurrence's context (the one the user picks there).</summary>
    Public Shared Function Proxy(occ As Inventor.ComponentOccurrence, native As Object) As Object
        Dim result As Object = Nothing
        occ.CreateGeometryProxy(native, result)
        Return result
    End Function

    Public Shared Function FindControls(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(FindControls(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Runs the action with the Explorer stand-in logging to a file; what Explorer was asked to show.</summary>
    Public Shared Function ExplorerShown(action As Action) As String
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("EXPLORER_LOG", log)
        Try
            action()
            Dim waited = 0
            While System.IO.File.ReadAllText(log) = "" AndAlso waited < 100
                Thread.Sleep(50)
                waited += 1
            End While
            Return System.IO.File.ReadAllText(log).Trim()
        Finally
            Environment.SetEnvironmentVariable("EXPLORER_LOG", Nothing)
            System.IO.File.Delete(log)
        End Try
    End Function

    ''' <summary>Starts short processes beside the job, eight at a time, one after another until the host is disposed (returning once each has ended one), so that some end while the job lists the running processes.</summary>
    Public Sub StartShortProcesses()
        Dim running As New CountdownEvent(8)
        For i = 1 To 8
            Dim t As New Thread(Sub()
                                    Dim counted = False
                                    While Not m_stop
                                        Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sleep", "0.005") With {.UseShellExecute = False})
                                            p.WaitForExit()
                                        End Using
                                        If Not counted Then running.Signal() : counted = True
                                    End While
                                End Sub) With {.IsBackground = True}
            t.Start()
        Next
        running.Wait()
    End Sub

    ''' <summary>Waits for each dialog to be shown, records a message box's text, and hands the dialog its answer.</summary>
    Private Sub Watch()
        Dim handled As New HashSet(Of Form)
        While Not m_stop
            Thread.Sleep(50)
            Dim forms As Form()
            Try
                forms = Application.OpenForms.Cast(Of Form)().ToArray()
            Catch
                Continue While
            End Try
            For Each f As Form In forms
                If handled.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
                Dim action As Action(Of Form) = Nothing
                SyncLock m_answers
                    If m_answers.Count > 0 Then action = m_answers.Dequeue()
                End SyncLock
                Console.WriteLine("DIALOG: " & f.Text & " | " & MessageText(f) & " | answered=" & (action IsNot Nothing))
                If action Is Nothing Then Exit For
                handled.Add(f)
                f.BeginInvoke(Sub()
                                  Messages.Add(MessageText(f))
                                  action(f)
                              End Sub)
            Next
        End While
    End Sub

    ''' <summary>The text a message box shows (its largest label, or its own text).</summary>
    Public Shared Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Return f.Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_stop = True
        AddIn.Deactivate()
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
