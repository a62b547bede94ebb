Imports System.Diagnostics

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestHost.UiThreadFirst>

''' <summary>
''' Shared test set-up: the backend stand-in started once on the port of App.config, and the host's UI
''' thread. The context that stands for the Office add-in's is the example host's (HostExample.HostContext).
''' </summary>
Public Module TestHost
    ''' <summary>The port of the stand-in: the one App.config's SyravioApiUrl names.</summary>
    Public ReadOnly Port As Integer = New Uri(Configuration.ConfigurationManager.AppSettings("SyravioApiUrl")).Port
    Private _backend As Process

    ''' <summary>Starts the backend stand-in once and waits until it answers.</summary>
    Public Sub EnsureBackend()
        If _backend IsNot Nothing Then Return
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Backend.exe")
        _backend = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" {Port}") With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(s, e) If Not _backend.HasExited Then _backend.Kill()
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("The backend stand-in did not start.")
    End Sub

    Private _ui As Control

    ''' <summary>
    ''' Starts the host's UI thread once: an STA thread that initializes UiThread and pumps messages for
    ''' the rest of the run. It must be the first thread to touch WinForms, as Mono's
    ''' WindowsFormsSynchronizationContext posts every continuation to the thread that first made one.
    ''' </summary>
    Private Sub StartUiThread()
        SyncLock GetType(TestHost)
            If _ui IsNot Nothing Then Return
            Dim ready As New ManualResetEventSlim()
            Dim thread As New Thread(Sub()
                                         UiThread.Initialize()
                                         _ui = New Control()
                                         _ui.CreateControl()
                                         ready.Set()
                                         Application.Run()
                                     End Sub) With {.IsBackground = True}
            thread.SetApartmentState(ApartmentState.STA)
            thread.Start()
            ready.Wait()
        End SyncLock
    End Sub

    ''' <summary>Starts the UI thread before every test (it is set on the assembly), whatever the order.</summary>
    <AttributeUsage(AttributeTargets.Assembly)>
    Public NotInheritable Class UiThreadFirstAttribute
        Inherits Sdk.BeforeAfterTestAttribute
        Public Overrides Sub Before(methodUnderTest As Reflection.MethodInfo)
            StartUiThread()
        End Sub
    End Class

    ''' <summary>Runs the call on the UI thread and waits for its end (at most 90 s; a dialog left open
    ''' is then closed).</summary>
    Public Function OnUi(Of T)(work As Func(Of Task(Of T))) As T
        Dim started As New TaskCompletionSource(Of Task(Of T))()
        _ui.BeginInvoke(New Action(Sub()
                                       Try
                                           started.SetResult(work())
                                       Catch ex As Exception
                                           started.SetException(ex)
                                       End Try
                                   End Sub))
        Dim running = started.Task.Unwrap()
        If Not running.Wait(TimeSpan.FromSeconds(90)) Then
            For Each open In Application.OpenForms.Cast(Of Form)().ToList()
                open.BeginInvoke(New Action(AddressOf open.Close))
            Next
            Throw New TimeoutException("The call did not end; a dialog stayed open.")
        End If
        Return running.GetAwaiter().GetResult()
    End Function

    ''' <summary>The same for a call without a result.</summary>
    Public Sub OnUi(work As Func(Of Task))
        OnUi(Async Function()
                 Await work()
                 Return True
             End Function)
    End Sub

    Public Sub OnUi(work As Action)
        OnUi(Function()
                 work()
                 Return Task.FromResult(True)
             End Function)
    End Sub

    ''' <summary>Waits (at most 20 s) for a modal dialog of that type, then answers it on a background
    ''' thread (which reaches the dialog through Invoke); a dialog whose answer fails is closed.</summary>
    Public Function AnswerDialog(Of TForm As Form)(answer As Action(Of TForm)) As Task
        Return Task.Run(Sub()
                            Dim deadline = DateTime.UtcNow.AddSeconds(20)
                            Do
                                Dim dialog = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.IsHandleCreated)
                                If dialog IsNot Nothing Then
                                    Try
                                        answer(dialog)
                                    Catch
                                        dialog.BeginInvoke(New Action(AddressOf dialog.Close))
                                        Throw
                                    End Try
                                    Return
                                End If
                                Thread.Sleep(50)
                            Loop While DateTime.UtcNow < deadline
                        End Sub)
    End Function

    ''' <summary>Answers the next message box with its first button; gives its title and message.</summary>
    Public Async Function AnswerMessageBox() As Task(Of String)
        Dim shown As String = Nothing
        Await AnswerDialog(Of Form)(
            Sub(box) shown = CStr(box.Invoke(Function()
                                                 Dim text = box.Text & ": " & box.Controls.OfType(Of Label)().First().Text
                                                 DirectCast(box.AcceptButton, Button).PerformClick()
                                                 Return text
                                             End Function)))
        Return shown
    End Function

    ''' <summary>Waits (at most 20 s) until the condition holds; awaited on the UI thread, it keeps it pumping.</summary>
    Public Async Function WaitForAsync(condition As Func(Of Boolean)) As Task
        Dim deadline = DateTime.UtcNow.AddSeconds(20)
        While Not condition() AndAlso DateTime.UtcNow < deadline
            Await Task.Delay(20)
        End While
        Assert.True(condition(), "timed out")
    End Function

    ''' <summary>The controls of that type under the root, at any depth.</summary>
    Public Function Descendants(Of TControl As Control)(root As Control) As List(Of TControl)
        Dim found = root.Controls.OfType(Of TControl)().ToList()
        For Each child As Control In root.Controls
            found.AddRange(Descendants(Of TControl)(child))
        Next
        Return found
    End Function
End Module
