Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

''' <summary>
''' The SAML sign-in window: a WebView2 page that walks the identity provider until the auth server
''' hands back the tokens at its "saml/complete" address (in the fragment). Headless, the window
''' stays invisible and gives up after a short while with NeedsInteraction set. Navigation leaves
''' only for the auth server, the start page's host and the allowlist's hosts.
''' </summary>
Public Class SamlLoginForm
    Inherits Form

    Private Const HeadlessSeconds As Integer = 15
    Private Const InteractiveMinutes As Integer = 5

    Private ReadOnly _url As String
    Private ReadOnly _completeUrl As String
    Private ReadOnly _headless As Boolean
    Private ReadOnly _allowedHosts As New List(Of String)()
    Private ReadOnly _web As New WebView2 With {.Dock = DockStyle.Fill}
    Private ReadOnly _timer As New System.Windows.Forms.Timer()

    Public Property AccessToken As String
    Public Property RefreshToken As String
    ''' <summary>True when the headless attempt ended because the provider wants the user.</summary>
    Public Property NeedsInteraction As Boolean

    Public Sub New(url As String, baseUrl As String, headless As Boolean, allowlist As String)
        _url = url
        _completeUrl = baseUrl.TrimEnd("/"c) & "/api/auth/saml/complete"
        _headless = headless
        _allowedHosts.Add(New Uri(baseUrl).Host)
        _allowedHosts.Add(New Uri(url).Host)
        _allowedHosts.AddRange(If(allowlist, "").Split({","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries))
        Text = String.Format(Loc.Get("Saml_WindowTitle"), New Uri(url).Host)
        ClientSize = New Size(520, 640)
        StartPosition = FormStartPosition.CenterScreen
        If headless Then
            Opacity = 0
            ShowInTaskbar = False
            FormBorderStyle = FormBorderStyle.None
            ClientSize = New Size(1, 1)
        End If
        Controls.Add(_web)
        _timer.Interval = If(headless, HeadlessSeconds * 1000, InteractiveMinutes * 60000)
        AddHandler _timer.Tick, AddressOf OnTimeout
    End Sub

    ''' <summary>The WebView2 profile that keeps the provider's session between sign-ins.</summary>
    Private Shared Function ProfileFolder() As String
        Return Path.Combine(PluginPaths.RootDirectory, "sso-profile")
    End Function

    ''' <summary>Forgets the provider's session, so no later headless sign-in succeeds silently.</summary>
    Public Shared Sub ClearSilentProfile()
        Try
            If Directory.Exists(ProfileFolder()) Then Directory.Delete(ProfileFolder(), True)
        Catch
        End Try
    End Sub

    Protected Overrides Async Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        _timer.Start()
        Try
            Dim environment = Await CoreWebView2Environment.CreateAsync(Nothing, PluginPaths.EnsureDirectory(ProfileFolder()))
            Await _web.EnsureCoreWebView2Async(environment)
            AddHandler _web.CoreWebView2.NavigationStarting, AddressOf OnNavigationStarting
            _web.CoreWebView2.Navigate(_url)
        Catch ex As Exception
            ' Without a browser there is nothing the user could do here either.
            If Not _headless Then
                SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("Saml_InitFailed"), ex.Message, vbCrLf), Text, Nothing, "", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
            End If
            Finish(DialogResult.Cancel)
        End Try
    End Sub

    Private Sub OnNavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs)
        Dim target As New Uri(e.Uri)
        If e.Uri.StartsWith(_completeUrl, StringComparison.OrdinalIgnoreCase) Then
            e.Cancel = True
            Dim values = target.Fragment.TrimStart("#"c).Split("&"c).
                Select(Function(p) p.Split({"="c}, 2)).Where(Function(p) p.Length = 2).
                ToDictionary(Function(p) p(0), Function(p) Uri.UnescapeDataString(p(1)))
            values.TryGetValue("access_token", AccessToken)
            values.TryGetValue("refresh_token", RefreshToken)
            Finish(If(String.IsNullOrEmpty(AccessToken), DialogResult.Cancel, DialogResult.OK))
        ElseIf Not _allowedHosts.Any(Function(h) target.Host.Equals(h, StringComparison.OrdinalIgnoreCase) OrElse
                                                  target.Host.EndsWith("." & h, StringComparison.OrdinalIgnoreCase)) Then
            e.Cancel = True
            Finish(DialogResult.Cancel)
        End If
    End Sub

    Private Sub OnTimeout(sender As Object, e As EventArgs)
        NeedsInteraction = _headless
        If Not _headless Then
            SharedMethods.ShowCustomMessageBox(Loc.Get("Saml_TimedOut"), Text, Nothing, "", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Warning)
        End If
        Finish(DialogResult.Cancel)
    End Sub

    Private Sub Finish(result As DialogResult)
        _timer.Stop()
        DialogResult = result
        Close()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
