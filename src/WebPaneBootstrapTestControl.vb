Imports Newtonsoft.Json.Linq

''' <summary>
''' The pane of the web-pane bootstrap test: a page that proves the round trip between host and page.
''' When the page is ready the host posts "hello"; each "ping" from the page is answered with a
''' "pong" that carries the ping back.
''' </summary>
Public Class WebPaneBootstrapTestControl
    Inherits WebPaneHost

    Protected Overrides ReadOnly Property PageFileName As String
        Get
            Return "webpane-test.html"
        End Get
    End Property

    Public Sub New()
        AddHandler Ready, Sub(s, e) PostJson(New With {.type = "hello", .host = GetType(WebPaneHost).Assembly.GetName().Name, .folder = WebFolder})
    End Sub

    Protected Overrides Sub OnPageMessage(message As JObject)
        If String.Equals(message.Value(Of String)("type"), "ping", StringComparison.Ordinal) Then
            PostJson(New With {.type = "pong", .received = message, .at = DateTime.Now.ToString("HH:mm:ss")})
        End If
    End Sub
End Class
