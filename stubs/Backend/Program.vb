' Stand-in for the backend API (auth server, copilot API and LiteLLM proxy) that the library calls.
' An HttpListener on 127.0.0.1 with the port from the first argument; in-memory stores seeded from
' seed.json beside the program. Every class that implements IRouteGroup adds its routes at start.
Imports System.Reflection

Public Module Program
    Public Function Main(args As String()) As Integer
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 8765)
        Store.Load(AppDomain.CurrentDomain.BaseDirectory)
        Dim routes As New RouteTable()
        For Each t In Assembly.GetExecutingAssembly().GetTypes()
            If GetType(IRouteGroup).IsAssignableFrom(t) AndAlso Not t.IsInterface Then
                DirectCast(Activator.CreateInstance(t), IRouteGroup).Register(routes)
            End If
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Console.WriteLine($"Backend stand-in listening on http://127.0.0.1:{port}/")
        Do
            Dim context = listener.GetContext()
            Task.Run(Function() routes.DispatchAsync(context))
        Loop
    End Function
End Module

''' <summary>A set of routes of one area of the API.</summary>
Public Interface IRouteGroup
    Sub Register(routes As RouteTable)
End Interface

Public Class RouteTable
    Private ReadOnly _routes As New List(Of Route)

    Private Class Route
        Public Method As String
        Public Segments As String()
        Public NeedsUser As Boolean
        Public Handler As Func(Of RequestContext, Task)
    End Class

    ''' <summary>Adds a route; a segment in braces ({id}) matches any one segment and lands in Params.
    ''' With needsUser, a request without a valid access token is answered 401.</summary>
    Public Sub Add(method As String, pattern As String, needsUser As Boolean, handler As Func(Of RequestContext, Task))
        _routes.Add(New Route With {.Method = method, .Segments = pattern.Trim("/"c).Split("/"c), .NeedsUser = needsUser, .Handler = handler})
    End Sub

    Public Sub Add(method As String, pattern As String, needsUser As Boolean, handler As Action(Of RequestContext))
        Add(method, pattern, needsUser, Function(ctx)
                                            handler(ctx)
                                            Return Task.CompletedTask
                                        End Function)
    End Sub

    Public Async Function DispatchAsync(http As HttpListenerContext) As Task
        Dim ctx As New RequestContext(http)
        Try
            Dim segments = http.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            For Each route In _routes
                If Not String.Equals(route.Method, http.Request.HttpMethod, StringComparison.OrdinalIgnoreCase) Then Continue For
                If Not Matches(route.Segments, segments, ctx.Params) Then Continue For
                If route.NeedsUser Then
                    ctx.User = Tokens.UserFromRequest(http.Request)
                    If ctx.User Is Nothing Then
                        ctx.Json(401, New JObject From {{"detail", "Not authenticated"}})
                        Return
                    End If
                End If
                Await route.Handler(ctx)
                Return
            Next
            ctx.Json(404, New JObject From {{"detail", "Not found: " & http.Request.Url.AbsolutePath}})
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            Try
                ctx.Json(500, New JObject From {{"detail", ex.Message}})
            Catch
            End Try
        Finally
            Try
                http.Response.Close()
            Catch
            End Try
        End Try
    End Function

    Private Shared Function Matches(pattern As String(), segments As String(), params As Dictionary(Of String, String)) As Boolean
        If pattern.Length <> segments.Length Then Return False
        params.Clear()
        For i = 0 To pattern.Length - 1
            If pattern(i).StartsWith("{") Then
                params(pattern(i).Trim("{"c, "}"c)) = Uri.UnescapeDataString(segments(i))
            ElseIf Not String.Equals(pattern(i), segments(i), StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class

''' <summary>One request: its route parameters, the signed-in user, the body, and the answer.</summary>
Public Class RequestContext
    Public ReadOnly Http As HttpListenerContext
    Public ReadOnly Params As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public User As JObject
    Private _body As Byte()

    Public Sub New(http As HttpListenerContext)
        Me.Http = http
    End Sub

    Public ReadOnly Property Request As HttpListenerRequest
        Get
            Return Http.Request
        End Get
    End Property

    Public Function Query(name As String) As String
        Return Http.Request.QueryString(name)
    End Function

    Public Function BodyBytes() As Byte()
        If _body Is Nothing Then
            Using ms As New MemoryStream()
                Http.Request.InputStream.CopyTo(ms)
                _body = ms.ToArray()
            End Using
        End If
        Return _body
    End Function

    Public Function BodyText() As String
        Return Encoding.UTF8.GetString(BodyBytes())
    End Function

    ''' <summary>The JSON body, or an empty object when there is none.</summary>
    Public Function BodyJson() As JObject
        Dim text = BodyText()
        Return If(String.IsNullOrWhiteSpace(text), New JObject(), JObject.Parse(text))
    End Function

    Public Sub Json(status As Integer, body As JToken)
        Bytes(status, "application/json", Encoding.UTF8.GetBytes(body.ToString(Newtonsoft.Json.Formatting.None)))
    End Sub

    Public Sub Bytes(status As Integer, contentType As String, data As Byte())
        Http.Response.StatusCode = status
        Http.Response.ContentType = contentType
        Http.Response.ContentLength64 = data.Length
        Http.Response.OutputStream.Write(data, 0, data.Length)
    End Sub

    ''' <summary>Starts a text/event-stream answer; each SendEvent writes one "data:" line.</summary>
    Public Sub BeginEventStream()
        Http.Response.StatusCode = 200
        Http.Response.ContentType = "text/event-stream"
        Http.Response.SendChunked = True
    End Sub

    Public Sub SendEvent(payload As JToken)
        Dim line = Encoding.UTF8.GetBytes("data: " & payload.ToString(Newtonsoft.Json.Formatting.None) & vbLf & vbLf)
        Http.Response.OutputStream.Write(line, 0, line.Length)
        Http.Response.OutputStream.Flush()
    End Sub
End Class
