' Sends a chat completion to a hosted proxy route and turns every outcome into a ProxyChatResult
' instead of throwing. CompleteAsync rejects an empty request and makes sure the session is signed
' in. It then serializes the BuildPayload body and posts it through the session's authenticated
' sender. A success body goes to ParseSuccess and an error body to ExtractErrorMessage. Both
' IsAvailable and CompleteAsync read the shared AppSession state for the base URL and sign-in, and
' CompleteAsync also records the requested model there.
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Result of a chat completion request made through the hosted AI proxy.
''' </summary>
Public Class ProxyChatResult
    Public Property Succeeded As Boolean
    ''' <summary>
    ''' A canceled result has Succeeded False and an empty ErrorMessage, so Canceled is what
    ''' separates it from a failure.
    ''' </summary>
    Public Property Canceled As Boolean
    Public Property ErrorMessage As String = ""
    ''' <summary>
    ''' Stays 0 when no HTTP response was received, as for a missing prompt, a sign-in problem, a
    ''' timeout or an unreachable service.
    ''' </summary>
    Public Property StatusCode As Integer
    Public Property Text As String = ""

    Public Shared Function Failure(message As String, Optional statusCode As Integer = 0) As ProxyChatResult
        Return New ProxyChatResult With {
                    .Succeeded = False,
                    .ErrorMessage = If(message, ""),
                    .StatusCode = statusCode
                }
    End Function

    Public Shared Function Cancellation() As ProxyChatResult
        Return New ProxyChatResult With {
                    .Succeeded = False,
                    .Canceled = True
                }
    End Function
End Class

''' <summary>
''' HTTP client for the hosted AI proxy. The client only speaks standard
''' chat completions (messages + temperature) and an optional model id – it
''' never sends a third‑party provider key.
''' </summary>
Public Class LiteLLMProxyChatClient
    ''' <summary>Route used by the hosted AI proxy.</summary>
    Public Const RoutePath As String = "/api/client/litellm-proxy/chat/completions"

    ''' <summary>
    ''' True only with a non-blank base URL and an authenticated session; CompleteAsync does not
    ''' read this property and does its own sign-in check.
    ''' </summary>
    Public Shared ReadOnly Property IsAvailable As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(AppSession.CopilotApiUrl) AndAlso
                   AppSession.Auth IsNot Nothing AndAlso
                   AppSession.Auth.IsAuthenticated
        End Get
    End Property

    ''' <summary>
    ''' Blank prompts are left out, and the system message comes before the user message; for
    ''' example system "", user "Hi", model "" and temperature 0.3 serialize to
    ''' {"messages":[{"role":"user","content":"Hi"}],"temperature":0.3}.
    ''' </summary>
    Private Shared Function BuildPayload(systemPrompt As String,
                                         userPrompt As String,
                                         model As String,
                                         temperature As Double) As Object
        Dim messages As New List(Of Object)()
        If Not String.IsNullOrWhiteSpace(systemPrompt) Then
            messages.Add(New Dictionary(Of String, Object) From {
                {"role", "system"},
                {"content", systemPrompt}
            })
        End If
        If Not String.IsNullOrWhiteSpace(userPrompt) Then
            messages.Add(New Dictionary(Of String, Object) From {
                {"role", "user"},
                {"content", userPrompt}
            })
        End If

        Dim payload As New Dictionary(Of String, Object) From {
            {"messages", messages},
            {"temperature", temperature}
        }

        ' Only forward a model when one is actually set – letting the proxy
        ' pick its own default keeps the client agnostic to the backend.
        If Not String.IsNullOrWhiteSpace(model) Then payload("model") = model
        Return payload
    End Function

    ''' <summary>
    ''' Takes the first choice's message content: a string is used as is, and an array is joined
    ''' from each object's "text" field, so [{"text":"Hel"},{"type":"image"},{"text":"lo"}] gives
    ''' "Hello"; missing content still counts as success with empty text.
    ''' </summary>
    Private Shared Function ParseSuccess(raw As String, statusCode As Integer) As ProxyChatResult
        If String.IsNullOrWhiteSpace(raw) Then
            Return ProxyChatResult.Failure("The AI service returned an empty response.", statusCode)
        End If

        Try
            Dim payload = TryCast(JToken.Parse(raw), JObject)
            If payload Is Nothing Then
                Return ProxyChatResult.Failure("The AI service returned an unexpected response.", statusCode)
            End If

            Dim choices = TryCast(payload("choices"), JArray)
            If choices Is Nothing OrElse choices.Count = 0 Then
                Return ProxyChatResult.Failure("The AI service returned no answer.", statusCode)
            End If

            Dim content As JToken = choices(0)("message")?("content")
            Dim text As String = ""
            If content IsNot Nothing Then
                If content.Type = JTokenType.String Then
                    text = content.ToString()
                ElseIf content.Type = JTokenType.Array Then
                    Dim builder As New StringBuilder()
                    For Each item As JToken In content
                        Dim piece = TryCast(item, JObject)
                        If piece IsNot Nothing Then builder.Append(If(piece("text")?.ToString(), ""))
                    Next
                    text = builder.ToString()
                End If
            End If

            Return New ProxyChatResult With {
                .Succeeded = True,
                .StatusCode = statusCode,
                .Text = text
            }
        Catch ex As Exception
            ' Invalid JSON or an unexpected shape, such as a first choice that is not an object,
            ' becomes a failure carrying the parser's message and the HTTP status.
            Return ProxyChatResult.Failure("The AI service returned a response that could not be read: " & ex.Message, statusCode)
        End Try
    End Function

    ''' <summary>
    ''' A non-blank string "detail" replaces the generic text entirely; any other detail is appended
    ''' compactly, so status 422 with {"detail":[{"msg":"x"}]} gives "The AI service returned an
    ''' error (HTTP 422). [{"msg":"x"}]"; unparsable bodies fall back to the generic text.
    ''' </summary>
    Private Shared Function ExtractErrorMessage(raw As String, statusCode As Integer) As String
        Dim fallback As String = $"The AI service returned an error (HTTP {statusCode})."
        If String.IsNullOrWhiteSpace(raw) Then Return fallback

        Try
            Dim payload = TryCast(JToken.Parse(raw), JObject)
            If payload IsNot Nothing Then
                Dim detail As JToken = payload("detail")
                If detail IsNot Nothing Then
                    If detail.Type = JTokenType.String Then
                        Dim s = detail.ToString()
                        If Not String.IsNullOrWhiteSpace(s) Then Return s
                    Else
                        Return fallback & " " & JsonConvert.SerializeObject(detail, Formatting.None)
                    End If
                End If
            End If
        Catch
        End Try
        Return fallback
    End Function

    ''' <summary>
    ''' Performs a chat completion through the hosted AI proxy.
    ''' The signed‑in account is responsible for authentication and quota.
    ''' </summary>
    Public Async Function CompleteAsync(systemPrompt As String,
                                        userPrompt As String,
                                        Optional model As String = "",
                                        Optional temperature As Double = 0.3,
                                        Optional timeoutSeconds As Integer = 0,
                                        Optional cancellationToken As CancellationToken = Nothing) As Task(Of ProxyChatResult)
        ' Only both prompts blank is rejected; either one alone is enough, since BuildPayload
        ' drops whichever is blank.
        If String.IsNullOrWhiteSpace(userPrompt) AndAlso String.IsNullOrWhiteSpace(systemPrompt) Then
            Return ProxyChatResult.Failure("There was nothing to send to the model.")
        End If

        Try
            ' A cancellation raised while signing in is reported as Cancellation, even though the
            ' caller's token is not passed to this call.
            If Not Await AppSession.EnsureAuthenticatedAsync(True) Then
                Return ProxyChatResult.Failure("You are not signed in. Please sign in and try again.")
            End If
        Catch ex As OperationCanceledException
            Return ProxyChatResult.Cancellation()
        Catch ex As Exception
            Return ProxyChatResult.Failure("Sign-in failed: " & ex.Message)
        End Try

        ' TrimEnd strips trailing slashes from the base URL so appending RoutePath, which begins
        ' with "/", never yields a double slash.
        Dim endpoint As String = AppSession.CopilotApiUrl.TrimEnd("/"c) & RoutePath
        Dim body As String = JsonConvert.SerializeObject(BuildPayload(systemPrompt, userPrompt, model, temperature))
        AppSession.LastUsedModel = model

        Dim timeoutCts As CancellationTokenSource = Nothing
        Try
            Dim ct As CancellationToken = cancellationToken
            ' Zero or negative means no extra limit; otherwise the linked token fires on either
            ' the caller's cancel or the elapsed delay, and the same span is also handed to the
            ' sender.
            If timeoutSeconds > 0 Then
                timeoutCts = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken)
                timeoutCts.CancelAfter(TimeSpan.FromSeconds(timeoutSeconds))
                ct = timeoutCts.Token
            End If

            Using request As New HttpRequestMessage(HttpMethod.Post, endpoint)
                request.Headers.Add("accept", "application/json")
                request.Content = New StringContent(body, Encoding.UTF8, "application/json")
                Using response As HttpResponseMessage = Await AppSession.Auth.SendAuthenticatedRequestAsync(request,
                                                        HttpCompletionOption.ResponseContentRead,
                                                        ct,
                                                        If(timeoutSeconds > 0, New TimeSpan?(TimeSpan.FromSeconds(timeoutSeconds)), Nothing))
                    Dim respBody As String = Await response.Content.ReadAsStringAsync()
                    ' The body of a non-2xx response is still read so the server's detail can
                    ' become the message.
                    If Not response.IsSuccessStatusCode Then
                        Return ProxyChatResult.Failure(ExtractErrorMessage(respBody, CInt(response.StatusCode)),
                                                        CInt(response.StatusCode))
                    End If
                    Return ParseSuccess(respBody, CInt(response.StatusCode))
                End Using
            End Using
        Catch ex As OperationCanceledException
            ' Only the caller's own token marks a user cancel; any other cancellation, including
            ' the linked timeout firing, is reported as a timeout.
            If cancellationToken.IsCancellationRequested Then
                Return ProxyChatResult.Cancellation()
            End If
            Return ProxyChatResult.Failure("The request took longer than the configured timeout. Please try again or reduce the amount of text.")
        Catch ex As Exception
            Return ProxyChatResult.Failure("The AI service could not be reached: " & ex.Message)
        Finally
            ' The linked source exists only when a timeout was set; disposing it also detaches it
            ' from the caller's token.
            timeoutCts?.Dispose()
        End Try
    End Function
End Class
