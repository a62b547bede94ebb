Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' A pane whose UI is a page shown in WebView2. The page comes from the web/ folder shipped beside
''' this DLL (<see cref="PageFileName"/>). The host posts JSON to the page with <see cref="PostJson"/>;
''' the page posts JSON objects back with a "type" field. The page's first message, {type:"ready"},
''' makes the pane <see cref="IsReady"/> and raises <see cref="Ready"/>; every other message goes to
''' <see cref="OnPageMessage"/>. When WebView2 cannot start (no runtime, no loader), the pane raises
''' <see cref="InitializationFailed"/> and stays empty; the host-side code keeps running.
''' </summary>
Public MustInherit Class WebPaneHost
    Inherits UserControl

    Public Event Ready As EventHandler
    Public Event InitializationFailed(sender As Object, message As String)

    Private _web As WebView2
    Private _started As Boolean

    Protected MustOverride ReadOnly Property PageFileName As String

    Public ReadOnly Property IsReady As Boolean

    ''' <summary>The web/ folder beside the DLL that holds the pages.</summary>
    Public Shared ReadOnly Property WebFolder As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(WebPaneHost).Assembly.Location), "web")
        End Get
    End Property

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Started once, when the pane first gets a window: the WebView2 control needs a handle.
        If _started Then Return
        _started = True
        StartAsync()
    End Sub

    Private Async Sub StartAsync()
        Try
            _web = New WebView2 With {.Dock = DockStyle.Fill}
            Controls.Add(_web)
            Dim dataFolder = PluginPaths.EnsureDirectory(Path.Combine(PluginPaths.RootDirectory, "WebView2"))
            Dim environment = Await CoreWebView2Environment.CreateAsync(Nothing, If(dataFolder = "", Nothing, dataFolder))
            Await _web.EnsureCoreWebView2Async(environment)
            AddHandler _web.CoreWebView2.WebMessageReceived, Sub(s, args) ReceiveMessage(args.WebMessageAsJson)
            _web.CoreWebView2.Navigate(New Uri(Path.Combine(WebFolder, PageFileName)).AbsoluteUri)
        Catch ex As Exception
            ' Typically no WebView2 runtime or loader on this machine: the pane says so and
            ' shows no page.
            Dim message = ex.GetType().Name & ": " & ex.Message
            Controls.Clear()
            Controls.Add(New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12),
                                         .Text = String.Format(Loc.Get("WebPane_InitFailed"), message, Environment.NewLine)})
            RaiseEvent InitializationFailed(Me, message)
        End Try
    End Sub

    ''' <summary>One message from the page (a JSON object).</summary>
    Private Sub ReceiveMessage(json As String)
        Dim message As JObject
        Try
            message = JObject.Parse(json)
        Catch
            Return
        End Try
        If String.Equals(message.Value(Of String)("type"), "ready", StringComparison.Ordinal) Then
            _IsReady = True
            RaiseEvent Ready(Me, EventArgs.Empty)
            Return
        End If
        OnPageMessage(message)
    End Sub

    ''' <summary>A message from the page other than "ready".</summary>
    Protected Overridable Sub OnPageMessage(message As JObject)
    End Sub

    ''' <summary>Posts an object to the page as JSON. Dropped until the page is ready; safe from any thread.</summary>
    Public Sub PostJson(payload As Object)
        If Not IsReady OrElse IsDisposed Then Return
        Dim json = JsonConvert.SerializeObject(payload)
        If InvokeRequired Then
            BeginInvoke(New Action(Sub() PostToPage(json)))
        Else
            PostToPage(json)
        End If
    End Sub

    Private Sub PostToPage(json As String)
        If _web Is Nothing OrElse _web.CoreWebView2 Is Nothing Then Return
        _web.CoreWebView2.PostWebMessageAsJson(json)
    End Sub
End Class
