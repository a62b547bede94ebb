Imports Microsoft.Win32
Imports System.Reflection

''' <summary>Process-wide state: permissions in the registry (Mono's, under the home folder), test mode, auth broadcast.</summary>
Public Class HostStateTests
    ''' <summary>
    ''' The path is relative to HKEY_CURRENT_USER, and ResetPermissions deletes this whole subtree.
    ''' </summary>
    Private Const PermissionsKey As String = "Software\Syravio AI Assistant\Permissions"

    <Fact>
    Public Sub PermissionsAreStoredInTheRegistryAndReadBackByANewProcess()
        Try
            ResetPermissions()
            ' With nothing stored, the defaults are: reading off, edit approval required and
            ' commands permitted.
            Assert.Equal((False, True, True), (ContextPermissions.GetAllowOutlookRead(), ContextPermissions.GetRequireEditApproval(), ContextPermissions.GetPermitCommands()))
            ContextPermissions.SetAllowOutlookRead(True)
            ContextPermissions.SetRequireEditApproval(False)
            ContextPermissions.SetPermitCommands(False)
            ' Clearing the cache sends the getters back to the registry, so the assert shows that
            ' the setters wrote there.
            ClearPermissionCache()
            Assert.Equal((True, False, False), (ContextPermissions.GetAllowOutlookRead(), ContextPermissions.GetRequireEditApproval(), ContextPermissions.GetPermitCommands()))
        Finally
            ResetPermissions()
        End Try
    End Sub

    ''' <summary>
    ''' The values "1", "0" and "False" are read as stored. "no" and " 1" (with its leading space)
    ''' are not, and the default applies. "yes" and "TRUE" give True either way.
    ''' </summary>
    <Theory>
    <InlineData("1", "0", "yes", True, False, True)>
    <InlineData("0", "TRUE", "False", False, True, False)>
    <InlineData(" 1", "no", "1", False, True, True)>
    Public Sub StoredPermissionTextIsReadWithItsDefaults(allow As String, approval As String, commands As String,
                                                        allowed As Boolean, approvalNeeded As Boolean, permitted As Boolean)
        Try
            ResetPermissions()
            Using key = Registry.CurrentUser.CreateSubKey(PermissionsKey)
                key.SetValue("AllowOutlookRead", allow)
                key.SetValue("RequireEditApproval", approval)
                key.SetValue("PermitCommands", commands)
            End Using
            Assert.Equal((allowed, approvalNeeded, permitted), (ContextPermissions.GetAllowOutlookRead(), ContextPermissions.GetRequireEditApproval(), ContextPermissions.GetPermitCommands()))
        Finally
            ResetPermissions()
        End Try
    End Sub

    <Theory>
    <InlineData("1", " ann@example.com ", "pw", True, "ann@example.com")>
    <InlineData("true", "ann@example.com", "pw", False, "")>
    <InlineData("1", "ann@example.com", "", False, "ann@example.com")>
    Public Sub TestModeNeedsTheSwitchAndBothCredentials(switch As String, email As String, password As String, usable As Boolean, givenEmail As String)
        Try
            Environment.SetEnvironmentVariable("SYRAVIO_UAT", switch)
            Environment.SetEnvironmentVariable("SYRAVIO_UAT_EMAIL", email)
            Environment.SetEnvironmentVariable("SYRAVIO_UAT_PASSWORD", password)
            Dim gotEmail As String = Nothing, gotPassword As String = Nothing
            Assert.Equal(usable, UatMode.TryGetCredentials(gotEmail, gotPassword))
            Assert.Equal(givenEmail, gotEmail)
        Finally
            ' Environment variables are process-wide, so they are cleared even when an assert
            ' fails.
            For Each name In {"SYRAVIO_UAT", "SYRAVIO_UAT_EMAIL", "SYRAVIO_UAT_PASSWORD"}
                Environment.SetEnvironmentVariable(name, Nothing)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub AuthStateIsBroadcastOnlyWhenItChanges()
        ' A BlockingCollection lets the test wait for deliveries that may arrive on another
        ' thread.
        Dim seen As New Collections.Concurrent.BlockingCollection(Of Boolean)
        Dim handler As Action(Of Boolean) = AddressOf seen.Add
        ' Seeding False means the first Notify(False) is no change at all.
        AuthStateWatcher.SeedState(False)
        AuthStateWatcher.Subscribe(handler)
        ' Subscribing the same handler twice still yields one delivery per change, so the test
        ' expects two values, not four.
        AuthStateWatcher.Subscribe(handler)
        Try
            For Each state In {False, True, True, False}
                AuthStateWatcher.Notify(state)
            Next
            Dim first As Boolean, second As Boolean, extra As Boolean
            Assert.True(seen.TryTake(first, 5000) AndAlso seen.TryTake(second, 5000))
            Assert.Equal((True, False), (first, second))
            ' A short wait that finds nothing shows there is no third delivery: the repeated True
            ' and the second subscription add nothing.
            Assert.False(seen.TryTake(extra, 200))
        Finally
            AuthStateWatcher.Unsubscribe(handler)
        End Try
    End Sub

    Private Shared Sub ResetPermissions()
        ' With False as its second argument, DeleteSubKeyTree does not throw when the key is
        ' absent.
        Registry.CurrentUser.DeleteSubKeyTree(PermissionsKey, False)
        ClearPermissionCache()
    End Sub

    ''' <summary>Forgets the values read so far, as a new process would.</summary>
    Private Shared Sub ClearPermissionCache()
        For Each name In {"_cachedAllowOutlook", "_cachedRequireEditApproval", "_cachedPermitCommands"}
            ' Setting the private static fields to Nothing makes the next getter read the registry
            ' again.
            GetType(ContextPermissions).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
    End Sub
End Class
