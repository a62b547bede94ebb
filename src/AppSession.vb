Option Infer On

Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports System.Configuration
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
'''     Central session store that keeps all API client instances (backed by a single AuthManager)
'''     alive for the duration of the addin process.
'''     Use <see cref="EnsureAuthenticatedAsync" /> to log in / refresh tokens, and call
'''     <see cref="ResetSession" /> when credentials change so subsequent calls re-authenticate.
''' </summary>
Public Module AppSession

    ' ── Backend URLs ──────────────────────────────────────────
    Public ReadOnly CopilotApiUrl As String = InitializeCopilotUrl()

    ''' <summary>
    ''' Base URL of the Copilot web/UI, used to build web-app links.
    ''' Sourced from the <c>SyravioCopilotWebUrl</c> AppSetting, with a fallback
    ''' derived from <see cref="CopilotApiUrl"/>.
    ''' </summary>
    Public ReadOnly CopilotWebUrl As String = InitializeCopilotWebUrl()

    ''' <summary>
    ''' Module fields initialize in declaration order, so CopilotApiUrl is already set when
    ''' InitializeAuthManager reads it. If this line moves above CopilotApiUrl, New Uri(Nothing)
    ''' throws inside the empty Catch, and the service point setup is silently skipped.
    ''' </summary>
    Public ReadOnly Auth As AuthManager = InitializeAuthManager()

    ' ── Available models ──────────────────────────────────────
    Public LiteLLMModels As New List(Of String)
    Public LiteLLMTranscriptionModels As New List(Of String)
    Public LiteLLMTextToSpeechModels As New List(Of String)
    Public LastUsedModel As String = Nothing

    ''' <summary>
    ''' Returns False rather than throwing when the list is Nothing.
    ''' </summary>
    Public Function HasTranscriptionModels() As Boolean
        Return LiteLLMTranscriptionModels IsNot Nothing AndAlso LiteLLMTranscriptionModels.Count > 0
    End Function

    Public ReadOnly OfficePluginSettings As New OfficePluginSettingsClient()

    Public OfficePluginService As String = ""

    Public LoadedOfficePluginSettingsOnce As Boolean = False
    Public OfficePluginSettingsApplied As Boolean = False
    Public LoadedManagedSettings As JObject = Nothing

    ''' <summary>
    ''' Holds the set of setting names the admin has locked down for this install.
    ''' </summary>
    Public ReadOnly ManagedSettingNames As New HashSet(Of String)(StringComparer.Ordinal)

    ' Fired after LoadOfficePluginSettingsAsync replaces LoadedManagedSettings.
    ' Subscribers should reload their form fields so the UI
    ' immediately reflects the newly applied plugin settings.
    Public ManagedSettingsReloaded As Action = Nothing

    Public ReadOnly CopilotApi As New CopilotApiClient()

    ' ── Legacy Langflow chat client ──
    Public ReadOnly Langflow As New LangflowChatClient()

    ' ── General-chat clients ──
    Public ReadOnly GeneralChatStream As New GeneralChatStreamClient()
    Public GeneralChatFlow As GeneralChatFlowDto = Nothing
    Public CurrentRuntimeConfig As GeneralChatRuntimeConfigDto = Nothing

    ' ── Model selection ───────────────────────────────────────
    ' Default model_name for the GeneralChat page.
    Public SelectedModel As String = Nothing

    ' Sync state for the two-phase auth prompt. Both fields are guarded by AuthPromptGate.
    Private ReadOnly AuthPromptGate As New Object()
    Private AuthPromptInProgress As Boolean = False
    Private AuthPromptCancelled As Boolean = False

    ' ── Flows List ──────────────────────────────────
    ' Keyed by flow_id (int) -> runtime (string). Populated lazily on first lookup.
    Private FlowsRuntimeCache As Dictionary(Of Integer, String) = Nothing

    ''' <summary>
    '''     Reset the in-session "user said no" state, so the user is not trapped
    '''     behind a stale cancellation.
    ''' </summary>
    Public Sub ResetAuthPromptCancellation()
        SyncLock AuthPromptGate
            AuthPromptCancelled = False
        End SyncLock
    End Sub

    Private Function InitializeAuthManager() As AuthManager
        Dim apiUrl = ConfigurationManager.AppSettings("SyravioApiUrl")
        If String.IsNullOrWhiteSpace(apiUrl) Then
            apiUrl = "https://dev-backend.example/"
        End If

        Try
            ' The service point is configured for the Copilot host, not for apiUrl. Any
            ' failure here is ignored, so the AuthManager is still created.
            AuthManager.ConfigureServicePointFor(New Uri(CopilotApiUrl))
        Catch
        End Try

        Return New AuthManager(apiUrl)
    End Function

    Private Function InitializeCopilotUrl() As String
        Dim apiUrl = ConfigurationManager.AppSettings("SyravioCopilotApiUrl")
        If String.IsNullOrWhiteSpace(apiUrl) Then
            apiUrl = "https://copilot-backend-dev.example/"
        End If
        Return apiUrl
    End Function

    Private Function InitializeCopilotWebUrl() As String
        Dim webUrl = ConfigurationManager.AppSettings("SyravioCopilotWebUrl")
        If Not String.IsNullOrWhiteSpace(webUrl) Then
            Return webUrl
        End If

        ' This relies on CopilotApiUrl being declared above, so it is already initialized when
        ' this runs.
        Dim apiUrl = CopilotApiUrl
        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return "https://copilot-dev.example/"
        End If

        Try
            Dim uri = New Uri(apiUrl)
            Dim host = uri.Host
            ' Maps the API host to the web host, for example copilot-backend-dev.example
            ' becomes copilot-dev.example, and copilot-backend.example becomes
            ' copilot.example. Other hosts are kept unchanged. Scheme and port come from the
            ' API URL, while the path is reset to "/" and the query is dropped.
            If host.StartsWith("copilot-backend-", StringComparison.OrdinalIgnoreCase) Then
                host = "copilot-" & host.Substring("copilot-backend-".Length)
            ElseIf host.StartsWith("copilot-backend.", StringComparison.OrdinalIgnoreCase) Then
                host = "copilot." & host.Substring("copilot-backend.".Length)
            End If

            Dim builder = New UriBuilder(uri) With {.Host = host, .Path = "/", .Query = ""}
            Return builder.Uri.ToString()
        Catch
            ' A malformed API URL from configuration lands here instead of failing module
            ' initialization.
            Return "https://copilot-dev.example/"
        End Try
    End Function

    ''' <summary>
    '''     Clear every cached session value so the next startup is guaranteed to start
    '''     from a clean, unauthenticated state without needing an app restart.
    ''' </summary>
    Public Sub ResetSession()
        ' LastUsedModel and OfficePluginService survive a reset.
        ResetOfficePluginSettings()
        WritingStyleStore.Reset()
        LiteLLMModels = New List(Of String)
        LiteLLMTranscriptionModels = New List(Of String)
        LiteLLMTextToSpeechModels = New List(Of String)
        GeneralChatFlow = Nothing
        CurrentRuntimeConfig = Nothing
        SelectedModel = Nothing
        FlowsRuntimeCache = Nothing
    End Sub

    Public Sub ResetOfficePluginSettings()
        LoadedOfficePluginSettingsOnce = False
        OfficePluginSettingsApplied = False
        LoadedManagedSettings = Nothing
        ManagedSettingNames.Clear()
    End Sub

    ''' <returns>True if re-authentication succeeded, False if the user declined or sign-in failed.</returns>
    Public Async Function PromptForSignInAfterAuthenticationFailureAsync() As Task(Of Boolean)
        ' Clears an earlier cancel, so this explicit re-prompt can show the dialog again.
        ResetAuthPromptCancellation()
        Return Await EnsureAuthenticatedAsync(allowPrompt:=True)
    End Function

    ''' <summary>
    '''     Log out from Syravio Web API, clear cached token. Referenced host URLs are NOT cleared.
    ''' </summary>
    Public Async Function SignOutAsync() As Task
        ' The Finally clears local state and notifies sign-out even if the server logout
        ' throws. That exception still propagates to the caller afterwards.
        Try
            Await Auth.LogoutAsync()
        Finally
            ResetSession()
            OfficeIdentitySignIn.NoteExplicitSignOut()
            OfficeIdentityConsent.Clear()
            AuthStateWatcher.Notify(False)
        End Try
    End Function

    Private Async Function TryUatLoginAsync() As Task(Of Boolean)
        Dim username = String.Empty
        Dim password = String.Empty
        If Not UatMode.TryGetCredentials(username, password) Then
            UatMode.SetAuthPhase("no-credentials-supplied")
            Return False
        End If

        Try
            UatMode.SetAuthPhase("login-request")
            Dim response = Await Auth.LoginAsync(username, password)
            UatMode.SetAuthPhase("login-response")
            Dim parsed As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response)
            ' A response without access_token counts as a failed login. refresh_token is
            ' optional and stays Nothing when it is absent or null.
            If parsed Is Nothing OrElse Not parsed.ContainsKey("access_token") Then
                Return False
            End If

            Dim accessToken = parsed("access_token").ToString()
            Dim refreshToken As String = Nothing
            If parsed.ContainsKey("refresh_token") AndAlso parsed("refresh_token") IsNot Nothing Then
                refreshToken = parsed("refresh_token").ToString()
            End If
            Auth.SetDirectLoginToken(accessToken, refreshToken)
            UatMode.SetAuthPhase("signed-in")
            Return True
        Catch ex As Exception
            ' The exception type name is recorded in the phase, and the login reports False
            ' instead of throwing.
            UatMode.SetAuthPhase("login-failed-" & ex.GetType().Name)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Ensures the session is authenticated; prompts the user to sign in if not.
    '''     When <paramref name="allowPrompt"/> is False the method returns False silently
    '''     (suitable for background/reconnect checks).
    ''' </summary>
    Public Async Function EnsureAuthenticatedAsync(Optional allowPrompt As Boolean = True) As Task(Of Boolean)
        ' If we are on an STA thread and no SynchronizationContext is installed,
        ' install a WinForms one so every 'Await' that resumes here re-marshals back
        ' to this thread by default.
        If System.Threading.SynchronizationContext.Current Is Nothing AndAlso
           System.Threading.Thread.CurrentThread.GetApartmentState() =
           System.Threading.ApartmentState.STA Then
            ' Don't overwrite a SyncContext that the host already installed.
            System.Threading.SynchronizationContext.SetSynchronizationContext(
            New System.Windows.Forms.WindowsFormsSynchronizationContext())
        End If

        ' This is captured before any sign-in attempt. It limits ResetSession and Notify(True)
        ' to calls that actually moved from signed-out to signed-in.
        Dim wasAuthenticated = Auth.IsAuthenticated
        If Not wasAuthenticated Then
            UatMode.SetAuthPhase("silent-login")
            ' Try silent sign-in via stored refresh token (no UI needed)
            Dim silentOk = Await Auth.AttemptSilentLoginAsync()
            UatMode.SetAuthPhase("silent-login-returned-" & silentOk.ToString())
            ' In UAT mode, the credential login's result is returned as is. None of the model,
            ' flow or settings loading below runs on this call, and no state change is
            ' notified.
            If Not silentOk AndAlso UatMode.IsEnabled() Then
                Return Await TryUatLoginAsync()
            End If
            If Not silentOk Then
                UatMode.SetAuthPhase("office-identity")
                If Not Await OfficeIdentitySignIn.TryAsync(allowPrompt) Then
                    If allowPrompt Then
                        SyncLock AuthPromptGate
                            ' The check and the set happen under one lock, so only one dialog
                            ' can be open at a time. A second caller gets False instead of a
                            ' second dialog. After a cancel, every prompting call returns
                            ' False until ResetAuthPromptCancellation runs.
                            If AuthPromptInProgress OrElse AuthPromptCancelled Then Return False
                            AuthPromptInProgress = True
                        End SyncLock

                        Dim dialogOk = False
                        Try
                            ' Center the dialog on the current foreground window
                            ' (the host application) when there is one.
                            Using loginForm = New LoginForm()
                                ' The foreground window, normally the host, becomes the owner
                                ' so the dialog stays modal over it. With no foreground
                                ' window, the dialog opens unowned.
                                Dim fgHwnd = NativeMethods.GetForegroundWindow()
                                Dim result As DialogResult
                                If fgHwnd <> IntPtr.Zero Then
                                    loginForm.StartPosition = FormStartPosition.CenterParent
                                    result = loginForm.ShowDialog(New WindowWrapper(fgHwnd))
                                Else
                                    result = loginForm.ShowDialog()
                                End If
                                dialogOk = (result = DialogResult.OK)
                            End Using
                        Finally
                            SyncLock AuthPromptGate
                                AuthPromptInProgress = False
                                ' This runs even if the dialog throws. dialogOk then stays
                                ' False, so a crash counts as a cancel, and the in-progress
                                ' flag is always released.
                                AuthPromptCancelled = Not dialogOk
                            End SyncLock
                        End Try

                        If Not dialogOk Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If
        End If

        ' If we re-authenticated after being out of sync, clear all cached session
        ' state so the app starts from a clean slate — same as a first-time launch.
        If Not wasAuthenticated Then
            ' This wipes the lists, flow, runtime config, selected model and plugin settings.
            ' As a result, everything below is fetched fresh for the newly signed-in user.
            ' Tokens and OfficePluginService are not touched.
            ResetSession()
        End If

        ' An empty or Nothing list counts as not loaded. A failed fetch leaves it that way, so
        ' the next call tries again.
        If LiteLLMModels Is Nothing OrElse LiteLLMModels.Count = 0 Then
            Try
                LiteLLMModels = Await Auth.FetchLiteLLMModelsAsync(CopilotApiUrl)
            Catch ex As Exception
            End Try
        End If

        If LiteLLMTranscriptionModels Is Nothing OrElse LiteLLMTranscriptionModels.Count = 0 Then
            Try
                LiteLLMTranscriptionModels = Await Auth.FetchLiteLLMTranscriptionModelsAsync(CopilotApiUrl)
            Catch ex As Exception
            End Try
        End If

        If LiteLLMTextToSpeechModels Is Nothing OrElse LiteLLMTextToSpeechModels.Count = 0 Then
            Try
                LiteLLMTextToSpeechModels = Await Auth.FetchLiteLLMTextToSpeechModelsAsync(CopilotApiUrl)
            Catch ex As Exception
            End Try
        End If

        ' Populate GeneralChat flow + runtime config (cached for the session).
        If GeneralChatFlow Is Nothing Then
            Try
                GeneralChatFlow = Await CopilotApi.GetGeneralChatFlowAsync()
            Catch ex As Exception
            End Try
        End If
        ' A model chosen earlier wins over the flow default. SelectedModel is written before
        ' the fetch, so it keeps that model even if the runtime call fails.
        ' CurrentRuntimeConfig then stays Nothing and is retried on the next call.
        If GeneralChatFlow IsNot Nothing AndAlso CurrentRuntimeConfig Is Nothing Then
            Try
                Dim modelName = If(SelectedModel, GeneralChatFlow.DefaultModel)
                SelectedModel = modelName
                CurrentRuntimeConfig = Await CopilotApi.GetGeneralChatRuntimeAsync(modelName, Nothing)
            Catch ex As Exception
            End Try
        End If


        ' This runs only when a service name is set and settings have not been loaded since
        ' the last reset. ManagedSettingsReloaded fires only if the load did not throw. The
        ' legacy style import sits inside the same block, so it is attempted once per load.
        If LoadedOfficePluginSettingsOnce = False AndAlso Not String.IsNullOrEmpty(OfficePluginService) Then
            Try
                Await LoadOfficePluginSettingsAsync()
                ManagedSettingsReloaded?.Invoke()
            Catch ex As Exception
            End Try

            ' Import any legacy writing-style files once so the shared list
            ' starts with the user's existing styles instead of an empty array.
            Try
                Await WritingStyleStore.ImportLegacyStylesOnceAsync(CancellationToken.None)
            Catch ex As Exception
                ' Non-fatal - the user can re-create styles manually.
            End Try
        End If

        If Not wasAuthenticated Then
            AuthStateWatcher.Notify(True)
        End If

        Return True
    End Function

    Public Async Function LoadOfficePluginSettingsAsync() As Task
        ' The flag is set before the await, so a failed or empty load is not retried until
        ' ResetOfficePluginSettings runs. The old names are cleared first, so if the fetch
        ' fails or returns Nothing, no setting is treated as managed.
        LoadedOfficePluginSettingsOnce = True
        ManagedSettingNames.Clear()
        LoadedManagedSettings = Nothing

        If Not String.IsNullOrEmpty(OfficePluginService) Then
            Dim serviceSettings = Await OfficePluginSettings.GetSettingsAsync(OfficePluginService, CancellationToken.None)
            If serviceSettings IsNot Nothing Then
                LoadedManagedSettings = serviceSettings
                For Each prop In serviceSettings.Properties()
                    ManagedSettingNames.Add(prop.Name)
                Next
                ManagedSettingsCache.Save(OfficePluginService, serviceSettings)
            End If
        End If
    End Function

    ' ── Runtime config per model ────────────────────────────────
    ''' <summary>
    ''' Refresh <see cref="CurrentRuntimeConfig"/> for the given model and persist the
    ''' selection on <see cref="SelectedModel"/>.
    ''' </summary>
    Public Async Function RefreshRuntimeForModelAsync(
            model As String,
            Optional sessionPartitionId As String = Nothing) As Task
        If Not String.IsNullOrEmpty(model) Then
            ' The fetch runs before any assignment. If it throws, neither CurrentRuntimeConfig
            ' nor SelectedModel changes, so the two stay consistent. An empty or Nothing model
            ' does nothing.
            CurrentRuntimeConfig = Await CopilotApi.GetGeneralChatRuntimeAsync(model, sessionPartitionId)
            SelectedModel = model
        End If
    End Function

    ''' <summary>
    ''' Resolves the runtime type (e.g. "manual", "agent", "rag-agent") for a given flow_id.
    ''' Uses the cached GeneralChatFlow + FlowsRuntimeCache when possible, otherwise fetches the list once.
    ''' </summary>
    Public Async Function ResolveRuntimeTypeAsync(flowIdStr As String) As Task(Of String)
        If String.IsNullOrEmpty(flowIdStr) Then Return Nothing

        ' Fast path: matches the current default flow.
        If GeneralChatFlow IsNot Nothing AndAlso
           String.Equals(flowIdStr, GeneralChatFlow.FlowId, StringComparison.OrdinalIgnoreCase) Then
            Return GeneralChatFlow.RuntimeType
        End If

        ' All other paths require a numeric flow id.
        Dim numericFlowId As Integer
        If Not Integer.TryParse(flowIdStr, numericFlowId) Then Return Nothing

        ' Fast path: the reserved flow id is the currently active default flow.
        If GeneralChatFlow IsNot Nothing AndAlso numericFlowId = GeneralChatFlowDto.FlutterSessionFlowId Then
            Return GeneralChatFlow.RuntimeType
        End If

        If GeneralChatFlow IsNot Nothing AndAlso GeneralChatFlow.NumericFlowId = numericFlowId Then
            Return GeneralChatFlow.RuntimeType
        End If

        ' A failed fetch leaves the cache Nothing, so the next lookup retries.
        If FlowsRuntimeCache Is Nothing Then
            Try
                FlowsRuntimeCache = Await CopilotApi.ListFlowsRuntimeAsync()
            Catch
            End Try
        End If

        Dim runtime As String = Nothing
        If FlowsRuntimeCache IsNot Nothing AndAlso
           FlowsRuntimeCache.TryGetValue(numericFlowId, runtime) Then
            Return runtime
        End If

        ' Cache miss: the cache could have been primed before the flow was added.
        ' Re-fetch once and retry before giving up.
        Try
            ' Every unknown id costs one list request. The result replaces the cache even when
            ' it is Nothing, in which case the next lookup fetches again.
            Dim refreshed = Await CopilotApi.ListFlowsRuntimeAsync()
            FlowsRuntimeCache = refreshed
            If refreshed IsNot Nothing AndAlso
                   refreshed.TryGetValue(numericFlowId, runtime) Then
                Return runtime
            End If
        Catch
        End Try

        Return Nothing
    End Function

End Module
