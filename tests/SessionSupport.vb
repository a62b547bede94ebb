Imports SharedLibrary

''' <summary>
''' Helpers of the session tests: signing in and out through AppSession against the backend stand-in,
''' running a call on a pumping STA thread (as the host's UI thread) and answering a dialog it opens.
''' </summary>
Public Module SessionSupport
    Public Const Email As String = "ada@example.test"
    Public Const Password As String = "correct horse"

    ''' <summary>Signs out, then signs in through AppSession's UAT credentials path.</summary>
    Public Async Function SignInAsync(Optional user As String = Email, Optional pass As String = Password) As Task(Of Boolean)
        Await SignOutAsync()
        Environment.SetEnvironmentVariable("SYRAVIO_UAT", "1")
        Environment.SetEnvironmentVariable("SYRAVIO_UAT_EMAIL", user)
        Environment.SetEnvironmentVariable("SYRAVIO_UAT_PASSWORD", pass)
        Try
            Return Await AppSession.EnsureAuthenticatedAsync(False)
        Finally
            Environment.SetEnvironmentVariable("SYRAVIO_UAT", Nothing)
        End Try
    End Function

    ''' <summary>A clean signed-out session, whatever the test before left.</summary>
    Public Async Function SignOutAsync() As Task
        TestHost.EnsureBackend()
        AppSession.OfficePluginService = ""
        AppSession.ResetAuthPromptCancellation()
        Await AppSession.SignOutAsync()
    End Function

    ''' <summary>Signs in and drops the session from memory only, as a new start of the host would
    ''' find it: the refresh token stays stored.</summary>
    Public Async Function SignInAndForgetAsync() As Task
        Assert.True(Await SignInAsync())
        AppSession.Auth.SetDirectLoginToken(Nothing, Nothing)
    End Function

    Private _ui As Control

    ''' <summary>
    ''' The one UI thread of the tests, started once: Mono's WindowsFormsSynchronizationContext posts
    ''' every continuation to the thread that first made one, so all UI work has to run there.
    ''' </summary>
    Private Function UiInvoker() As Control
        SyncLock GetType(SessionSupport)
            If _ui Is Nothing Then
                Dim ready As New ManualResetEventSlim()
                Dim thread As New Thread(Sub()
                                             SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                             _ui = New Control()
                                             _ui.CreateControl()
                                             ready.Set()
                                             Application.Run()
                                         End Sub) With {.IsBackground = True}
                thread.SetApartmentState(ApartmentState.STA)
                thread.Start()
                ready.Wait()
            End If
            Return _ui
        End SyncLock
    End Function

    ''' <summary>Runs the call on the UI thread and waits for its end (at most 90 s; a dialog left open
    ''' is then closed).</summary>
    Public Function OnUiThread(Of T)(work As Func(Of Task(Of T))) As T
        Dim started As New TaskCompletionSource(Of Task(Of T))()
        UiInvoker().BeginInvoke(New Action(Sub()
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

    ''' <summary>Waits (at most 20 s) for an open form of that type, then runs the action with it on a
    ''' background thread (which reaches the form through Invoke).</summary>
    Public Function AnswerForm(Of TForm As Form)(action As Action(Of TForm)) As Task
        Return Task.Run(Sub()
                            Dim deadline = DateTime.UtcNow.AddSeconds(20)
                            Do
                                Dim form = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(f) f.Visible AndAlso f.IsHandleCreated)
                                If form IsNot Nothing Then
                                    Try
                                        action(form)
                                    Catch
                                        form.BeginInvoke(New Action(AddressOf form.Close))
                                        Throw
                                    End Try
                                    Return
                                End If
                                Thread.Sleep(50)
                            Loop While DateTime.UtcNow < deadline
                        End Sub)
    End Function

    ''' <summary>Waits (at most 20 s) until the condition, read on the form's thread, holds.</summary>
    Public Function WaitOn(form As Form, condition As Func(Of Boolean)) As Boolean
        Dim deadline = DateTime.UtcNow.AddSeconds(20)
        Do
            If CBool(form.Invoke(condition)) Then Return True
            Thread.Sleep(50)
        Loop While DateTime.UtcNow < deadline
        Return False
    End Function

    ''' <summary>The control of that name on the form.</summary>
    Public Function Find(Of TControl As Control)(form As Form, name As String) As TControl
        Return DirectCast(form.Controls.Find(name, True).Single(), TControl)
    End Function
End Module
