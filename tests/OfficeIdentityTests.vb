Imports Microsoft.Win32

''' <summary>The Office-identity sign-in: its decision rules, its probes and one attempt against the stand-in.</summary>
Public Class OfficeIdentityTests

    ''' <summary>
    ''' Each row closes one gate and leaves the rest open, so each refusal is reached on its own.
    ''' The fifth row opens every gate but gives an address the identity check rejects. Only the
    ''' last row, with all gates open and a well-formed address, gives Attempt.
    ''' </summary>
    <Theory>
    <InlineData(True, True, False, False, "a@b.test", AutoSsoReason.AlreadyAuthenticated)>
    <InlineData(False, False, False, False, "a@b.test", AutoSsoReason.PolicyDisabled)>
    <InlineData(False, True, True, False, "a@b.test", AutoSsoReason.SignedOutByUser)>
    <InlineData(False, True, False, True, "a@b.test", AutoSsoReason.FailedThisSession)>
    <InlineData(False, True, False, False, "not-an-address", AutoSsoReason.IdentityUnresolved)>
    <InlineData(False, True, False, False, "a@b.test", AutoSsoReason.Attempt)>
    Public Sub PreflightChecksTheGatesBeforeTheIdentity(authenticated As Boolean, policy As Boolean, signedOut As Boolean,
                                                        failed As Boolean, email As String, expected As AutoSsoReason)
        Dim reason = AutoSsoDecision.Preflight(authenticated, policy, signedOut, failed, New OfficeIdentity(email, OfficeIdentitySource.OfficeHost))
        Assert.Equal(expected, reason)
        ' ShouldAttempt agrees with the reason: True for Attempt, False for each of the five
        ' refusals above.
        Assert.Equal(expected = AutoSsoReason.Attempt, AutoSsoDecision.ShouldAttempt(reason))
    End Sub

    ''' <summary>
    ''' A Nothing company id gives AuthServerMismatch even though SAML is offered; with id 7,
    ''' hasSaml alone chooses between SamlNotAvailable and Attempt.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, True, AutoSsoReason.AuthServerMismatch)>
    <InlineData(7, False, AutoSsoReason.SamlNotAvailable)>
    <InlineData(7, True, AutoSsoReason.Attempt)>
    Public Sub TheServersOptionsDecideWhetherSamlIsTried(companyId As Integer?, hasSaml As Boolean, expected As AutoSsoReason)
        Assert.Equal(expected, AutoSsoDecision.AfterOptions(companyId, hasSaml))
    End Sub

    <Fact>
    Public Sub TheResolverTakesTheFirstProbeThatFindsAnAddress()
        ' The first probe throws, since Trim on a Nothing string raises NullReferenceException,
        ' and the second yields an account name with no address. The resolver has to pass over
        ' both to reach the third.
        Dim resolver As New OfficeIdentityResolver(New IIdentityProbe() {
            New DelegateProbe(OfficeIdentitySource.OfficeHost, Function() CStr(Nothing).Trim()),
            New DelegateProbe(OfficeIdentitySource.WindowsUpn, Function() "DOMAIN\user"),
            New DelegateProbe(OfficeIdentitySource.OfficeRegistry, Function() " grace@sso.example.test ")})

        Dim identity = resolver.Resolve()

        ' The padding around the third probe's value is trimmed off, and the source reported is
        ' that probe's.
        Assert.Equal("grace@sso.example.test", identity.Email)
        Assert.Equal(OfficeIdentitySource.OfficeRegistry, identity.Source)
    End Sub

    <Fact>
    Public Sub TheRegistryProbeReadsOfficesIdentityKey()
        ' A real Office identity on this machine is not the test's to touch.
        If Registry.CurrentUser.OpenSubKey(OfficeRegistryIdentityProbe.IdentityKey) IsNot Nothing Then Return
        Try
            ' At first only an address listed under the Identities subkey exists, so the probe has
            ' to find it there.
            Using entry = Registry.CurrentUser.CreateSubKey(OfficeRegistryIdentityProbe.IdentityKey & "\Identities\one")
                entry.SetValue("EmailAddress", "listed@example.test")
            End Using
            Assert.Equal("listed@example.test", New OfficeRegistryIdentityProbe().Probe())

            ' Once ADUserName is set on the key itself, the probe returns it in place of the
            ' listed identity.
            Using key = Registry.CurrentUser.OpenSubKey(OfficeRegistryIdentityProbe.IdentityKey, True)
                key.SetValue("ADUserName", "office@example.test")
            End Using
            Assert.Equal("office@example.test", New OfficeRegistryIdentityProbe().Probe())
        Finally
            ' DeleteSubKeyTree with False does not throw for a missing key, so the cleanup also
            ' passes quietly when creation failed.
            Registry.CurrentUser.DeleteSubKeyTree(OfficeRegistryIdentityProbe.IdentityKey, False)
        End Try
    End Sub

    <Fact>
    Public Async Function AnAddressUnknownToTheAuthServerEndsTheAttemptAndIsKept() As Task
        Const address As String = "someone@unknown.test"
        Await SignOutAsync()
        OfficeIdentitySignIn.NoteExplicitSignIn()
        OfficeIdentitySignIn.RegisterHostProbe(OfficeIdentitySource.OfficeHost, Function() address)
        ' These give the attempt a plugin service and a managed SsoUseOfficeIdentity of True; the
        ' Finally undoes both, with the host probe, so later tests start without them.
        AppSession.OfficePluginService = "word"
        AppSession.LoadedManagedSettings = New JObject From {{"SsoUseOfficeIdentity", True}}
        Try
            ' The server refuses the address, so TryAsync returns False and LastRejectedAddress
            ' keeps the refused value.
            Assert.False(Await OfficeIdentitySignIn.TryAsync(False))
            Assert.Equal(address, OfficeIdentitySignIn.LastRejectedAddress)
            ' The attempt's lock is free again: another process (here a thread of its own) takes it at once.
            Dim taken = False
            ' A separate thread is needed because a thread that already owns a mutex acquires it
            ' again. WaitOne(0) tests the lock without waiting, and a successful take is released
            ' before disposal.
            Dim other As New Thread(Sub()
                                        Using lock As New Mutex(False, "Local\SyravioCopilotOfficeIdentityLock")
                                            taken = lock.WaitOne(0)
                                            If taken Then lock.ReleaseMutex()
                                        End Using
                                    End Sub)
            other.Start()
            other.Join()
            Assert.True(taken)
        Finally
            OfficeIdentitySignIn.RegisterHostProbe(OfficeIdentitySource.None, Nothing)
            AppSession.OfficePluginService = ""
            AppSession.ResetOfficePluginSettings()
        End Try
    End Function

End Class
