Imports SharedLibrary

''' <summary>
''' Helpers of the tests: signing in and out through AppSession against the backend stand-in.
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
End Module
