Imports System.Threading
Imports System.Windows.Forms
Imports SyravioCopilot.Identity
Imports SyravioCopilot.Threading

Public Module OfficeIdentitySignIn

    ' Process-wide decision state; writes go through Note* / RegisterHostProbe / MarkFailed,
    ' which serialize access via _gate.
    Private _signedOutByUser As Boolean
    Private _failedThisSession As Boolean
    Private _hostProbe As Func(Of String)
    Private ReadOnly _gate As New Object()

    ' The Office-host category for the registered probe. Used as the source label
    ' when an external caller supplies its own Office-host identifier provider.
    Private _hostProbeSource As OfficeIdentitySource = OfficeIdentitySource.None

    ' Cross-process lock so only one sign-in attempt runs at a time.
    Private Const AttemptMutexName As String = "Local\SyravioCopilotOfficeIdentityLock"

    ' Diagnostic-only address aid: set when the server rejects a resolved identity
    ' so Login can explain a failure without printing raw error text. Never a control signal.
    Public Property LastRejectedAddress As String

    ' Host-supplied Office-host probe. An Office host that already computes the
    ' Office address supplies it through this callback, and ResolveIdentity consults it
    ' first. When nothing is registered the chain starts with WindowsUpnProbe.
    Public Sub RegisterHostProbe(source As OfficeIdentitySource, probe As Func(Of String))
        SyncLock _gate
            _hostProbe = probe
            _hostProbeSource = source
        End SyncLock
    End Sub

    ' Explicit sign-out is honored for the rest of the session.
    Public Sub NoteExplicitSignOut()
        SyncLock _gate
            _signedOutByUser = True
        End SyncLock
        ' An explicit sign-out must not silently re-authenticate.
        SamlLoginForm.ClearSilentProfile()
    End Sub

    ' A successful forced sign-in clears both gates so automatic attempts resume.
    Public Sub NoteExplicitSignIn()
        SyncLock _gate
            _signedOutByUser = False
            _failedThisSession = False
        End SyncLock
    End Sub

    ' The resolved Office-host address, or "" when unresolved.
    Public Function ResolvedAddress() As String
        ' Any exception from the probe chain yields "" rather than propagating.
        Try
            Return ResolveIdentity().Email
        Catch
            Return ""
        End Try
    End Function

    ' Builds the resolver's ordered chain. The host probe (when registered) runs
    ' first, then the Windows UPN probe, then the Office registry profile.
    Private Function ResolveIdentity() As OfficeIdentity
        Dim probes As New List(Of IIdentityProbe)()
        Dim hostProbe As Func(Of String)
        Dim source As OfficeIdentitySource
        SyncLock _gate
            ' The delegate and its source are copied under _gate and called outside it, so a slow
            ' probe never holds the lock. The lambda captures the copy, so a later
            ' RegisterHostProbe does not change a chain already built.
            hostProbe = _hostProbe
            source = _hostProbeSource
        End SyncLock
        ' A probe registered with source None is ignored.
        If hostProbe IsNot Nothing AndAlso source <> OfficeIdentitySource.None Then
            probes.Add(New DelegateProbe(source, Function() hostProbe()))
        End If
        probes.Add(New WindowsUpnProbe())
        probes.Add(New OfficeRegistryIdentityProbe())
        Return New OfficeIdentityResolver(probes).Resolve()
    End Function

    ' The tenant's auth-server allowlist from the managed settings; "" when not available.
    Private Function AuthServerAllowlist() As String
        Try
            Dim settings = AppSession.LoadedManagedSettings
            ' Falls back to the cached settings when the session has none loaded yet.
            If settings Is Nothing Then settings = ManagedSettingsCache.Load(AppSession.OfficePluginService)
            If settings Is Nothing Then Return ""
            Dim token = settings("SsoAuthServerAllowlist")
            If token Is Nothing Then Return ""
            ' A present but null setting also yields "".
            Return If(token.ToObject(Of String)(), "")
        Catch
            Return ""
        End Try
    End Function

    ' Confirms via the shared themed message box.
    Private Function AskUser(identity As OfficeIdentity) As Boolean
        Dim message = String.Format(Loc.Get("Login_OfficeIdentityConfirm"), identity.Email)
        ' Only a return value of 1 counts as Yes. Any other value counts as a decline.
        Return SharedMethods.ShowCustomYesNoBox(message, Loc.Get("Common_Yes"), Loc.Get("Common_No"), "Syravio AI Assistant", Nothing, "", Nothing, Nothing, False, False, BrandTheme.MessageSeverity.Info) = 1
    End Function

    Private Sub MarkFailed()
        SyncLock _gate
            _failedThisSession = True
        End SyncLock
    End Sub

    ' Debug trace of a sign-in decision that did not lead to an attempt.
    Private Sub Log(reason As AutoSsoReason, Optional identity As OfficeIdentity = Nothing)
        Dim detail As String = If(identity IsNot Nothing, " (" & identity.ToString() & ")", "")
        Debug.WriteLine("[SSO-OFFICE] " & reason.ToString() & detail)
    End Sub

    ''' <summary>
    ''' Runs the Office-identity sign-in. True when the user is signed in on return; False when
    ''' a precondition does not hold, nothing resolved, the user declined, the server rejects
    ''' the address, sign-in fails, or another process holds the lock. Callers let normal login
    ''' proceed on False. allowPrompt is True for a deliberate sign-in and False during startup,
    ''' where no interactive dialog is shown.
    ''' </summary>
    Public Async Function TryAsync(Optional allowPrompt As Boolean = True) As Task(Of Boolean)
        Try
            ' Cheap in-memory pre-flight before any registry read.
            Dim reason As AutoSsoReason
            ' The first pass passes OfficeIdentity.Unknown, so only the cheap in-memory gates are
            ' checked before ResolveIdentity reads anything.
            SyncLock _gate
                reason = AutoSsoDecision.Preflight(AppSession.Auth.IsAuthenticated,
                                                    OfficeIdentityPolicy.IsEnabled(), _signedOutByUser, _failedThisSession, OfficeIdentity.Unknown)
            End SyncLock

            Select Case reason
                ' IdentityUnresolved is expected here because Unknown was passed in. Any other
                ' reason comes from a gate that no identity can change.
                Case AutoSsoReason.Attempt, AutoSsoReason.IdentityUnresolved
                    ' Preconditions hold; the identity is resolved below.
                Case Else
                    Log(reason, Nothing)
                    Return False
            End Select

            ' Resolve the Office-host identity through the pluggable chain.
            Dim identity = ResolveIdentity()
            SyncLock _gate
                ' The same gates are checked again with the resolved identity. A sign-out or
                ' failure recorded during resolution is seen here.
                reason = AutoSsoDecision.Preflight(AppSession.Auth.IsAuthenticated, OfficeIdentityPolicy.IsEnabled(), _signedOutByUser, _failedThisSession, identity)
            End SyncLock
            If Not AutoSsoDecision.ShouldAttempt(reason) Then
                ' Unresolved address (or another gate): normal login.
                Log(reason, Nothing)
                Return False
            End If

            Return Await AttemptWithMutexAsync(identity, allowPrompt)
        Catch ex As Exception
            ' Any exception, whether from resolution, the options call or a dialog, stops
            ' automatic attempts for the session.
            MarkFailed()
            Return False
        End Try
    End Function

    Private Async Function AttemptWithMutexAsync(identity As OfficeIdentity, allowPrompt As Boolean) As Task(Of Boolean)
        Using attemptMutex As New Mutex(False, AttemptMutexName), attemptDone As New ManualResetEventSlim()
            Dim outcome = CrossProcessLockOutcome.NotAttempted
            ' A mutex is released only by the thread that took it, and the awaits below may resume
            ' on another. So a thread of its own takes it, holds it until the attempt is done and
            ' then releases it.
            Dim taken As New TaskCompletionSource(Of CrossProcessLockOutcome)(TaskCreationOptions.RunContinuationsAsynchronously)
            Dim holder As New Thread(Sub()
                                         Dim held = CrossProcessLock.Wait(attemptMutex, TimeSpan.FromSeconds(30))
                                         taken.SetResult(held)
                                         If Not CrossProcessLock.IsHeld(held) Then Return
                                         attemptDone.Wait()
                                         Try
                                             attemptMutex.ReleaseMutex()
                                         Catch
                                         End Try
                                     End Sub) With {.IsBackground = True}
            Try
                ' Single-flight: another Copilot may already be running the cascade.
                holder.Start()
                outcome = Await taken.Task
                If Not CrossProcessLock.IsHeld(outcome) Then
                    ' Unverifiable contention declined, never assumed won.
                    Return False
                End If

                ' A session already created elsewhere satisfies the attempt.
                If AppSession.Auth.IsAuthenticated Then Return True

                ' Try the silent login first; otherwise run the SAML cascade.
                If Await AppSession.Auth.AttemptSilentLoginAsync() Then Return True

                Return Await RunSamlAsync(identity, allowPrompt)
            Finally
                ' Release only when actually held: the holder releases it, before the handle is closed.
                If CrossProcessLock.IsHeld(outcome) Then
                    attemptDone.Set()
                    holder.Join()
                End If
            End Try
        End Using
    End Function

    ' The cascade for a resolved address: a server rejection fails fast. Without prior
    ' consent, or when the headless sign-in needs interaction, only a deliberate sign-in
    ' (allowPrompt True) goes on to the interactive steps.
    Private Async Function RunSamlAsync(identity As OfficeIdentity, allowPrompt As Boolean) As Task(Of Boolean)
        Dim options = Await AppSession.Auth.GetSsoOptionsAsync(identity.Email)
        Dim companyId As Integer? = If(options IsNot Nothing, options.CompanyId, Nothing)
        Dim hasSaml = options IsNot Nothing AndAlso options.HasSaml
        Dim reason = AutoSsoDecision.AfterOptions(companyId, hasSaml)

        If Not AutoSsoDecision.ShouldAttempt(reason) Then
            ' The server rejected the resolved address.
            Log(reason, identity)
            ' The failure flag stays set until NoteExplicitSignIn clears it, so startup attempts
            ' stop for the rest of the session.
            MarkFailed()
            ' The address is kept only for an auth-server mismatch. Every other rejection resets
            ' it to Nothing.
            LastRejectedAddress = If(reason = AutoSsoReason.AuthServerMismatch, identity.Email, Nothing)
            Return False
        End If

        ' One-time per-address confirmation, asked only for a deliberate sign-in.
        If Not OfficeIdentityConsent.IsConfirmed(identity.Email) Then
            ' This returns without MarkFailed, so a later deliberate sign-in can still ask for
            ' consent.
            If Not allowPrompt Then Return False
            If Not AskUser(identity) Then
                ' Declining is treated as a sign-out. Automatic attempts stop and the silent
                ' profile is cleared until NoteExplicitSignIn.
                NoteExplicitSignOut()
                Return False
            End If
            ' Consent is stored only after a Yes, so a declined or unasked address is asked again
            ' next time.
            OfficeIdentityConsent.Confirm(identity.Email)
        End If

        ' Headless sign-in for the resolved address first.
        Dim samlUrl = Await AppSession.Auth.InitiateSamlAsync(companyId.Value, identity.Email)
        Dim baseUrl = AppSession.Auth.BaseUrl
        Dim allowlist = AuthServerAllowlist()
        Using loginForm As New SamlLoginForm(samlUrl, baseUrl, True, allowlist)
            loginForm.ShowDialog()
            If loginForm.DialogResult = DialogResult.OK AndAlso Not String.IsNullOrEmpty(loginForm.AccessToken) Then
                AppSession.Auth.SetDirectLoginToken(loginForm.AccessToken, loginForm.RefreshToken)
                Return True
            End If

            ' A definitive headless rejection is terminal. When interaction is needed, no failure
            ' is recorded, so the interactive step or a later deliberate attempt can still run.
            If Not loginForm.NeedsInteraction Then
                ' Headless device-SSO rejected definitively -> terminal.
                MarkFailed()
                Return False
            End If
        End Using

        ' The interactive fallback is shown only for a deliberate sign-in.
        If Not allowPrompt Then Return False

        Return Await ShowInteractiveAsync(identity, companyId.Value, baseUrl, allowlist)
    End Function

    ''' <summary>Interactive fallback.</summary>
    Private Async Function ShowInteractiveAsync(identity As OfficeIdentity,
                                                companyId As Integer,
                                                baseUrl As String, allowlist As String) As Task(Of Boolean)
        Dim samlUrl = Await AppSession.Auth.InitiateSamlAsync(companyId, identity.Email)
        Using loginForm As New SamlLoginForm(samlUrl, baseUrl, False, allowlist)
            ' Own the dialog by the current foreground window when there is one.
            Dim ownerHandle = NativeMethods.GetForegroundWindow()
            Dim result As DialogResult
            ' With no foreground window, the dialog is shown without an owner.
            If ownerHandle <> IntPtr.Zero Then
                result = loginForm.ShowDialog(New WindowWrapper(ownerHandle))
            Else
                result = loginForm.ShowDialog()
            End If
            If result = DialogResult.OK AndAlso Not String.IsNullOrEmpty(loginForm.AccessToken) Then
                AppSession.Auth.SetDirectLoginToken(loginForm.AccessToken, loginForm.RefreshToken)
                Return True
            End If
        End Using
        ' Any result other than OK with a token marks the session failed, including the user
        ' closing the dialog.
        MarkFailed()
        Return False
    End Function

End Module
