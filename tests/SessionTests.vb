Imports SharedLibrary

''' <summary>The sign-in jobs of AppSession against the backend stand-in.</summary>
Public Class SessionTests

    <Fact>
    Public Async Function SignsInWithTheUatCredentials() As Task
        Assert.True(Await SignInAsync())
        Assert.True(AppSession.Auth.IsAuthenticated)
        ' The access token's email claim names the user who signed in.
        Assert.Equal(Email, AppSession.Auth.AccessTokenClaims.Value(Of String)("email"))
    End Function

    <Fact>
    Public Async Function UatSignInWithAWrongPasswordFails() As Task
        ' A wrong password gives False and leaves the session unauthenticated.
        Assert.False(Await SignInAsync(Email, "wrong"))
        Assert.False(AppSession.Auth.IsAuthenticated)
    End Function

    ''' <summary>The control of that name on the form.</summary>
    Private Shared Function Find(Of TControl As Control)(form As Form, name As String) As TControl
        ' Single throws when no control, or more than one, has that name, so a renamed control
        ' fails the test here.
        Return Descendants(Of TControl)(form).Single(Function(c) c.Name = name)
    End Function

    <Fact>
    Public Async Function TheSignInDialogReportsAWrongPasswordThenSignsIn() As Task
        Await SignOutAsync()
        Dim reported As String = Nothing
        ' Every touch of the dialog's controls goes through form.Invoke, onto the thread that owns
        ' the form.
        Dim answering = AnswerDialog(Of LoginForm)(
            Sub(form)
                Dim signIn = Find(Of Button)(form, "btnSignIn")
                Dim errorLine = Find(Of Label)(form, "lblError")
                form.Invoke(Sub()
                                Find(Of TextBox)(form, "txtEmail").Text = Email
                                Find(Of TextBox)(form, "txtPassword").Text = "wrong"
                                signIn.PerformClick()
                            End Sub)
                ' Waits until the error line shows the invalid-credentials text; then the right
                ' password goes into the same dialog, which signs in on the second click.
                WaitForAsync(Function() CStr(form.Invoke(Function() errorLine.Text)) = Loc.Get("Login_InvalidCredentials")).Wait()
                reported = CStr(form.Invoke(Function() errorLine.Text))
                form.Invoke(Sub()
                                Find(Of TextBox)(form, "txtPassword").Text = Password
                                signIn.PerformClick()
                            End Sub)
            End Sub)

        ' Runs the interactive sign-in on the UI thread while the answer above drives the dialog.
        Dim ok = OnUi(Function() AppSession.EnsureAuthenticatedAsync(True))
        Await answering

        Assert.Equal(Loc.Get("Login_InvalidCredentials"), reported)
        Assert.True(ok)
        Assert.Equal(Email, AppSession.Auth.AccessTokenClaims.Value(Of String)("email"))
    End Function

    <Fact>
    Public Async Function ACancelledDialogIsNotShownAgainUntilTheUserAsksToSignIn() As Task
        Await SignOutAsync()
        Dim cancelling = AnswerDialog(Of LoginForm)(Sub(form) form.Invoke(Sub() form.Close()))
        ' Closing the dialog cancels the prompt: later interactive calls return False at once and
        ' no sign-in form is open.
        Assert.False(OnUi(Function() AppSession.EnsureAuthenticatedAsync(True)))
        Await cancelling

        ' No dialog now: the call returns at once.
        Assert.False(Await AppSession.EnsureAuthenticatedAsync(True))
        Assert.False(Application.OpenForms.OfType(Of LoginForm)().Any())

        ' The chat page's Sign in asks again.
        Dim shown = False
        Dim asking = AnswerDialog(Of LoginForm)(Sub(form)
                                                    shown = True
                                                    form.Invoke(Sub() form.Close())
                                                End Sub)
        ' The chat page's sign-in message asks again, so the dialog appears once more.
        OnUi(Sub() ChatPaneTests.FromPage(New GeneralChatPaneControl(New HostExample.HostContext()), "{""type"":""sign-in""}"))
        Await asking
        Assert.True(shown)
    End Function

    <Fact>
    Public Async Function SignsInSilentlyWithTheStoredRefreshToken() As Task
        ' Only the stored refresh token remains, so the non-interactive call has to sign in from
        ' it.
        Await SignInAndForgetAsync()
        Assert.False(AppSession.Auth.IsAuthenticated)

        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))
        Assert.Equal(Email, AppSession.Auth.AccessTokenClaims.Value(Of String)("email"))
    End Function

    <Fact>
    Public Async Function ARefusedTokenIsRefreshedAndTheRequestSentOnceMore() As Task
        Assert.True(Await SignInAsync())
        ' A token the server refuses; the refresh token stays stored.
        AppSession.Auth.SetDirectLoginToken("e30.e30.forged", Nothing)

        ' A POST, so that the body is sent again too.
        Dim result = Await New LiteLLMProxyChatClient().CompleteAsync("", "sent twice")

        ' The expected reply equals the prompt, so matching text shows the request went through
        ' after the refused token was refreshed.
        Assert.Equal("sent twice", result.Text)
        Assert.Equal(Email, AppSession.Auth.AccessTokenClaims.Value(Of String)("email"))
    End Function

    <Fact>
    Public Async Function AnotherHostsRefreshLeavesThisHostSignedIn() As Task
        Assert.True(Await SignInAsync())
        ' This host's token is refused; it keeps its refresh token, stored as well.
        AppSession.Auth.SetDirectLoginToken("e30.e30.forged", New SecureTokenStorage().LoadRefreshToken())
        ' Another host of the user signs in from the stored token, which the server trades for a new one.
        Assert.True(Await New AuthManager(AppSession.Auth.BaseUrl).AttemptSilentLoginAsync())

        ' The other AuthManager has traded the stored refresh token for a new one, yet this host's
        ' request is expected to succeed, with a refresh token still stored.
        Dim result = Await New LiteLLMProxyChatClient().CompleteAsync("", "still signed in")

        Assert.Equal("still signed in", result.Text)
        Assert.True(AppSession.Auth.IsAuthenticated)
        Assert.NotNull(New SecureTokenStorage().LoadRefreshToken())
    End Function

    <Fact>
    Public Async Function ARefusedTokenWithoutARefreshTokenGivesTheRefusal() As Task
        Await SignOutAsync()
        AppSession.Auth.SetDirectLoginToken("e30.e30.forged", Nothing)

        ' With no refresh token to fall back on, the refused request's exception carries the 401
        ' status in its message; signing out again leaves no refused token for later tests.
        Dim failure = Await Assert.ThrowsAnyAsync(Of Exception)(Function() New PromptsClient().GetPromptFoldersAsync())

        Assert.Contains("401", failure.Message)
        Await SignOutAsync()
    End Function

    <Fact>
    Public Async Function SignOutEmptiesTheSessionAndEndsTheRefreshToken() As Task
        Assert.True(Await SignInAsync())
        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))
        ' The model list is filled first, so the emptiness checked after sign-out is meaningful.
        Assert.NotEmpty(AppSession.LiteLLMModels)

        Await AppSession.SignOutAsync()

        Assert.False(AppSession.Auth.IsAuthenticated)
        Assert.Null(AppSession.Auth.AccessTokenClaims)
        Assert.Empty(AppSession.LiteLLMModels)
        Assert.Null(AppSession.GeneralChatFlow)
        Assert.Null(AppSession.CurrentRuntimeConfig)
        ' No refresh token is left, so even a silent sign-in fails.
        Assert.False(Await AppSession.EnsureAuthenticatedAsync(False))
    End Function

    <Fact>
    Public Async Function SigningInLoadsTheModelListsAndTheGeneralChatFlow() As Task
        Await SignInAndForgetAsync()

        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))

        Assert.Equal({"chat-small", "chat-large"}, AppSession.LiteLLMModels)
        Assert.Equal({"transcribe-1"}, AppSession.LiteLLMTranscriptionModels)
        Assert.Equal({"speech-1"}, AppSession.LiteLLMTextToSpeechModels)
        Assert.Equal("12", AppSession.GeneralChatFlow.FlowId)
        ' The selected model defaults to the first chat model, and the runtime config follows it.
        Assert.Equal("chat-small", AppSession.SelectedModel)
        Assert.Equal("chat-small", AppSession.CurrentRuntimeConfig.ModelName)
    End Function

    <Fact>
    Public Async Function RefreshingTheRuntimeForAnUnknownModelKeepsTheSelection() As Task
        Await SignInAndForgetAsync()
        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))

        ' A refresh with a partition id takes it into the runtime config; a refresh for an unknown
        ' model throws and leaves the selection and config on chat-large.
        Await AppSession.RefreshRuntimeForModelAsync("chat-large", "p-1")
        Assert.Equal("p-1", AppSession.CurrentRuntimeConfig.PartitionId)
        Await Assert.ThrowsAnyAsync(Of Exception)(Function() AppSession.RefreshRuntimeForModelAsync("no-such-model"))

        Assert.Equal("chat-large", AppSession.SelectedModel)
        Assert.Equal("chat-large", AppSession.CurrentRuntimeConfig.ModelName)
    End Function

    ''' <summary>
    ''' Flows 12 and 0 resolve to agent and 13 to rag-agent; an unknown id and a non-numeric one
    ''' give Nothing.
    ''' </summary>
    <Theory>
    <InlineData("12", "agent")>
    <InlineData("0", "agent")>
    <InlineData("13", "rag-agent")>
    <InlineData("99", Nothing)>
    <InlineData("not-a-number", Nothing)>
    Public Async Function ResolvesTheRuntimeTypeOfAFlow(flowId As String, expected As String) As Task
        Assert.True(Await SignInAsync())
        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))

        Assert.Equal(expected, Await AppSession.ResolveRuntimeTypeAsync(flowId))
    End Function

    <Fact>
    Public Async Function LoadsThePluginSettingsIntoTheManagedNamesAndCachesThem() As Task
        Assert.True(Await SignInAsync())
        Dim reloaded = 0
        ' With a plugin service set, signing in fetches that service's managed settings. The
        ' reload callback has to fire exactly once, and the Finally clears both hooks for later
        ' tests.
        AppSession.OfficePluginService = "word"
        AppSession.ManagedSettingsReloaded = Sub() reloaded += 1
        Try
            Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))
        Finally
            AppSession.ManagedSettingsReloaded = Nothing
            AppSession.OfficePluginService = ""
        End Try

        Assert.Equal(1, reloaded)
        Assert.Contains("SsoUseOfficeIdentity", AppSession.ManagedSettingNames)
        Assert.Contains("DictationCadence", AppSession.ManagedSettingNames)
        ' The fetched settings are also written to that service's cache, read back here.
        Assert.Equal("balanced", ManagedSettingsCache.Load("word").Value(Of String)("DictationCadence"))
    End Function

End Class
