Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SharedLibrary

''' <summary>
''' The one signed-in session of the process: the access token in memory, the refresh token in
''' <see cref="SecureTokenStorage"/>, and every authenticated request to the backend.
''' </summary>
Public Class AuthManager

    ' One client for the whole process; timeouts are per request (the budget).
    Private Shared ReadOnly Http As New HttpClient() With {.Timeout = Timeout.InfiniteTimeSpan}

    Private ReadOnly _storage As New SecureTokenStorage()
    Private ReadOnly _refreshGate As New SemaphoreSlim(1, 1)
    Private _accessToken As String
    Private _refreshToken As String

    ''' <summary>The auth server's base URL (SyravioApiUrl), ending in "/".</summary>
    Public ReadOnly Property BaseUrl As String

    Public Sub New(apiUrl As String)
        BaseUrl = apiUrl.TrimEnd("/"c) & "/"
    End Sub

    ''' <summary>Lets more parallel connections reach the host (the chat stream holds one open).</summary>
    Public Shared Sub ConfigureServicePointFor(uri As Uri)
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        Dim point = ServicePointManager.FindServicePoint(uri)
        point.ConnectionLimit = Math.Max(point.ConnectionLimit, 16)
        point.Expect100Continue = False
    End Sub

    Public ReadOnly Property IsAuthenticated As Boolean
        Get
            Return Not String.IsNullOrEmpty(_accessToken)
        End Get
    End Property

    ''' <summary>The payload of the access token (sub, email, ...), or Nothing when signed out.</summary>
    Public ReadOnly Property AccessTokenClaims As JObject
        Get
            Dim parts = If(_accessToken, "").Split("."c)
            If parts.Length < 2 Then Return Nothing
            Try
                Dim s = parts(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
                s = s.PadRight(s.Length + (4 - s.Length Mod 4) Mod 4, "="c)
                Return JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(s)))
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>Email and password sign-in; returns the JSON body (access_token, refresh_token).
    ''' A refused sign-in throws with the server's detail.</summary>
    Public Async Function LoginAsync(user As String, password As String) As Task(Of String)
        Return Await PostAsync("api/auth/login", New JObject From {{"email", user}, {"password", password}})
    End Function

    Public Sub SetDirectLoginToken(accessToken As String, refreshToken As String)
        _accessToken = accessToken
        _refreshToken = refreshToken
        _storage.SaveRefreshToken(refreshToken)
    End Sub

    ''' <summary>Signs in with the stored refresh token; False when there is none or it is refused.</summary>
    Public Async Function AttemptSilentLoginAsync() As Task(Of Boolean)
        _refreshToken = If(_storage.LoadRefreshToken(), _refreshToken)
        If String.IsNullOrEmpty(_refreshToken) Then Return False
        Return Await RefreshAsync(Nothing)
    End Function

    ''' <summary>Forgets the session locally, then revokes the refresh token on the server.</summary>
    Public Async Function LogoutAsync() As Task
        Dim refreshToken = If(_refreshToken, _storage.LoadRefreshToken())
        _accessToken = Nothing
        _refreshToken = Nothing
        _storage.ClearToken()
        If Not String.IsNullOrEmpty(refreshToken) Then
            Await PostAsync("api/auth/logout", New JObject From {{"refresh_token", refreshToken}})
        End If
    End Function

    Public Function FetchLiteLLMModelsAsync(copilotUrl As String) As Task(Of List(Of String))
        Return FetchModelsAsync(copilotUrl, "chat")
    End Function

    Public Function FetchLiteLLMTranscriptionModelsAsync(copilotUrl As String) As Task(Of List(Of String))
        Return FetchModelsAsync(copilotUrl, "transcription")
    End Function

    Public Function FetchLiteLLMTextToSpeechModelsAsync(copilotUrl As String) As Task(Of List(Of String))
        Return FetchModelsAsync(copilotUrl, "tts")
    End Function

    ' The curated catalog lists every model with its type; the caller's type is picked from it.
    Private Async Function FetchModelsAsync(copilotUrl As String, modelType As String) As Task(Of List(Of String))
        Using request As New HttpRequestMessage(HttpMethod.Get, copilotUrl.TrimEnd("/"c) & "/api/client/models/curated")
            Using response = Await SendAuthenticatedRequestAsync(request)
                Dim body = Await response.Content.ReadAsStringAsync()
                If Not response.IsSuccessStatusCode Then Throw New HttpRequestException($"Model list error {CInt(response.StatusCode)}: {body}")
                Return CuratedModelCatalog.ParseModelIds(body, modelType)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sends the request with the bearer token. On a 401 the session is refreshed once and the
    ''' request sent again. The budget, when given, bounds each send.
    ''' </summary>
    Public Async Function SendAuthenticatedRequestAsync(request As HttpRequestMessage,
                                                        Optional completion As HttpCompletionOption = HttpCompletionOption.ResponseContentRead,
                                                        Optional cancellationToken As CancellationToken = Nothing,
                                                        Optional budget As TimeSpan? = Nothing) As Task(Of HttpResponseMessage)
        ' The body is buffered first so that the retry can send it again.
        Dim body As Byte() = Nothing
        Dim contentHeaders = request.Content?.Headers.ToList()
        If request.Content IsNot Nothing Then body = Await request.Content.ReadAsByteArrayAsync()
        Dim usedToken = _accessToken
        Dim response = Await SendOnceAsync(request, usedToken, completion, cancellationToken, budget)
        If response.StatusCode <> HttpStatusCode.Unauthorized OrElse Not Await RefreshAsync(usedToken) Then Return response

        response.Dispose()
        Using retry As New HttpRequestMessage(request.Method, request.RequestUri)
            For Each header In request.Headers
                If header.Key <> "Authorization" Then retry.Headers.TryAddWithoutValidation(header.Key, header.Value)
            Next
            If body IsNot Nothing Then
                retry.Content = New ByteArrayContent(body)
                For Each header In contentHeaders
                    retry.Content.Headers.TryAddWithoutValidation(header.Key, header.Value)
                Next
            End If
            Return Await SendOnceAsync(retry, _accessToken, completion, cancellationToken, budget)
        End Using
    End Function

    Private Async Function SendOnceAsync(request As HttpRequestMessage, token As String, completion As HttpCompletionOption,
                                         cancellationToken As CancellationToken, budget As TimeSpan?) As Task(Of HttpResponseMessage)
        request.Headers.Authorization = If(String.IsNullOrEmpty(token), Nothing, New AuthenticationHeaderValue("Bearer", token))
        If Not budget.HasValue Then Return Await Http.SendAsync(request, completion, cancellationToken)
        Using limit = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken)
            limit.CancelAfter(budget.Value)
            Return Await Http.SendAsync(request, completion, limit.Token)
        End Using
    End Function

    ' Trades the refresh token for a new pair: the stored one, which whichever host of the user refreshed
    ' last wrote, else the one in memory. When another caller refreshed since staleToken was used, its
    ' result counts. A refused refresh token is forgotten; a network failure is not.
    Private Async Function RefreshAsync(staleToken As String) As Task(Of Boolean)
        Await _refreshGate.WaitAsync()
        Try
            If Not String.IsNullOrEmpty(_accessToken) AndAlso _accessToken <> staleToken Then Return True
            _refreshToken = If(_storage.LoadRefreshToken(), _refreshToken)
            If String.IsNullOrEmpty(_refreshToken) Then Return False
            Using request As New HttpRequestMessage(HttpMethod.Post, BaseUrl & "api/auth/refresh")
                request.Content = New StringContent(New JObject From {{"refresh_token", _refreshToken}}.ToString(), Encoding.UTF8, "application/json")
                Using response = Await Http.SendAsync(request)
                    If response.StatusCode = HttpStatusCode.Unauthorized OrElse response.StatusCode = HttpStatusCode.Forbidden Then
                        _accessToken = Nothing
                        _refreshToken = Nothing
                        _storage.ClearToken()
                        Return False
                    End If
                    If Not response.IsSuccessStatusCode Then Return False
                    Dim answer = JObject.Parse(Await response.Content.ReadAsStringAsync())
                    If String.IsNullOrEmpty(answer.Value(Of String)("access_token")) Then Return False
                    SetDirectLoginToken(answer.Value(Of String)("access_token"), If(answer.Value(Of String)("refresh_token"), _refreshToken))
                    Return True
                End Using
            End Using
        Catch ex As HttpRequestException
            Return False
        Finally
            _refreshGate.Release()
        End Try
    End Function

    ''' <summary>The sign-in methods of the address's company; Nothing when the server knows none.</summary>
    Public Async Function GetSsoOptionsAsync(email As String) As Task(Of SsoOptionsResult)
        Using response = Await Http.GetAsync(BaseUrl & "api/auth/sso/options?email=" & Uri.EscapeDataString(If(email, "")))
            If Not response.IsSuccessStatusCode Then Return Nothing
            Return JsonConvert.DeserializeObject(Of SsoOptionsResult)(Await response.Content.ReadAsStringAsync())
        End Using
    End Function

    ''' <summary>Starts a SAML sign-in; returns the identity provider URL to open.</summary>
    Public Async Function InitiateSamlAsync(companyId As Integer, email As String) As Task(Of String)
        Dim body = Await PostAsync("api/auth/saml/initiate", New JObject From {{"company_id", companyId}, {"email", email}})
        Return JObject.Parse(body).Value(Of String)("redirect_url")
    End Function

    ' POSTs JSON to the auth server without a token; returns the body, throws with the detail on failure.
    Private Async Function PostAsync(path As String, payload As JObject) As Task(Of String)
        Using content As New StringContent(payload.ToString(), Encoding.UTF8, "application/json")
            Using response = Await Http.PostAsync(BaseUrl & path, content)
                Dim body = Await response.Content.ReadAsStringAsync()
                If response.IsSuccessStatusCode Then Return body
                Dim detail As String = Nothing
                Try
                    detail = JObject.Parse(body).Value(Of String)("detail")
                Catch
                End Try
                Throw New AuthRequestException(CInt(response.StatusCode), If(detail, body))
            End Using
        End Using
    End Function
End Class

''' <summary>A refused request to the auth server, with its HTTP status.</summary>
Public Class AuthRequestException
    Inherits Exception

    Public ReadOnly Property StatusCode As Integer

    Public Sub New(statusCode As Integer, detail As String)
        MyBase.New($"HTTP {statusCode}: {detail}")
        Me.StatusCode = statusCode
    End Sub
End Class
