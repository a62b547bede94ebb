Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Client of the Copilot API under CopilotApiUrl/api/client: the general-chat flow, its runtime
''' per model, and the list of flows.
''' </summary>
Public Class CopilotApiClient

    Private Shared Function ClientUrl(pathAndQuery As String) As String
        Return AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client" & pathAndQuery
    End Function

    ''' <summary>Sends the request (a JSON body when <paramref name="payload"/> is given) with the session's
    ''' token; returns the answer's body, throws on a failed status.</summary>
    Private Shared Async Function SendJsonAsync(method As HttpMethod, pathAndQuery As String, Optional payload As JObject = Nothing,
                                                Optional cancellationToken As CancellationToken = Nothing) As Task(Of String)
        Using request As New HttpRequestMessage(method, ClientUrl(pathAndQuery))
            If payload IsNot Nothing Then request.Content = New StringContent(payload.ToString(Formatting.None), Text.Encoding.UTF8, "application/json")
            request.Headers.Add("accept", "application/json")
            Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(request, HttpCompletionOption.ResponseContentRead, cancellationToken)
                Dim body = Await response.Content.ReadAsStringAsync()
                If Not response.IsSuccessStatusCode Then
                    Throw New HttpRequestException($"Copilot API error {CInt(response.StatusCode)}: {body}")
                End If
                Return body
            End Using
        End Using
    End Function

    ''' <summary>The user's general-chat flow (the default flow, model and runtime type).</summary>
    Public Async Function GetGeneralChatFlowAsync() As Task(Of GeneralChatFlowDto)
        Dim body = Await SendJsonAsync(HttpMethod.Get, "/copilot/general-chat")
        Return JsonConvert.DeserializeObject(Of GeneralChatResponseDto)(body)?.Data
    End Function

    ''' <summary>The general-chat runtime for a model, optionally for one session's partition.</summary>
    Public Async Function GetGeneralChatRuntimeAsync(model As String, partition As String) As Task(Of GeneralChatRuntimeConfigDto)
        Dim query = "?model_name=" & Uri.EscapeDataString(If(model, ""))
        If Not String.IsNullOrEmpty(partition) Then query &= "&partition_id=" & Uri.EscapeDataString(partition)
        Dim body = Await SendJsonAsync(HttpMethod.Get, "/copilot/general-chat/runtime" & query)
        Return JsonConvert.DeserializeObject(Of GeneralChatRuntimeConfigDto)(body)
    End Function

    ''' <summary>The runtime type of every flow the user can reach, by numeric flow id.</summary>
    Public Async Function ListFlowsRuntimeAsync() As Task(Of Dictionary(Of Integer, String))
        Dim items = TryCast(JObject.Parse(Await SendJsonAsync(HttpMethod.Get, "/copilot/flows"))("items"), JArray)
        Dim result As New Dictionary(Of Integer, String)()
        If items Is Nothing Then Return result
        For Each item In items.OfType(Of JObject)()
            Dim id As Integer
            If Integer.TryParse(item("id")?.ToString(), id) Then result(id) = item.Value(Of String)("runtime_type")
        Next
        Return result
    End Function

    ' ── Chat sessions (chat pane) ──

    ''' <summary>Creates a backend chat session for the flow.</summary>
    Public Async Function CreateChatSessionAsync(flowId As String, title As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of ChatSessionDto)
        Dim body = Await SendJsonAsync(HttpMethod.Post, "/copilot/chat-sessions", New JObject From {{"flow_id", flowId}, {"title", title}}, cancellationToken)
        Return JsonConvert.DeserializeObject(Of ChatSessionDto)(body)
    End Function

    ''' <summary>Stores a message of a chat session: the row <paramref name="rowId"/> takes the text, or,
    ''' without a row id, the message is added.</summary>
    Public Async Function SaveChatMessageAsync(sessionId As Integer, rowId As String, sender As String, text As String) As Task
        Await SendJsonAsync(HttpMethod.Post, "/copilot/chat-sessions/" & sessionId & "/messages",
                            New JObject From {{"id", rowId}, {"sender", sender}, {"text", text}}, CancellationToken.None)
    End Function

End Class
