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

    ''' <summary>Runs the call on an STA thread that pumps messages until it ends (at most 60 s).</summary>
    Public Function OnUiThread(Of T)(work As Func(Of Task(Of T))) As T
        Dim result As T
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         Dim task = work()
                                         Dim deadline = DateTime.UtcNow.AddSeconds(60)
                                         While Not task.IsCompleted AndAlso DateTime.UtcNow < deadline
                                             Application.DoEvents()
                                             Thread.Sleep(5)
                                         End While
                                         If Not task.IsCompleted Then Throw New TimeoutException("The call did not end.")
                                         result = task.GetAwaiter().GetResult()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Throw New Exception("Failed on the UI thread", failure)
        Return result
    End Function

    ''' <summary>Waits (at most 20 s) for an open form of that type, then runs the action with it on a
    ''' background thread (which reaches the form through Invoke).</summary>
    Public Function AnswerForm(Of TForm As Form)(action As Action(Of TForm)) As Task
        Return Task.Run(Sub()
                            Dim deadline = DateTime.UtcNow.AddSeconds(20)
                            Do
                                Dim form = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(f) f.Visible)
                                If form IsNot Nothing Then
                                    action(form)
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
