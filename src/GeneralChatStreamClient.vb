Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Sends a general-chat turn to its backend chat session and streams the answer: each line of the
''' text/event-stream body goes to a reader (e.g. ChatStreamReader.ReadLine) until it asks to stop.
''' </summary>
Public Class GeneralChatStreamClient

    ''' <summary>True when the stream reached its end marker, False when it closed before.</summary>
    Public Async Function StreamAsync(sessionId As Integer, body As JObject, onLine As Func(Of String, Boolean),
                                      cancellationToken As CancellationToken) As Task(Of Boolean)
        Dim url = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client/copilot/chat-sessions/" & sessionId & "/stream"
        Using request As New HttpRequestMessage(HttpMethod.Post, url) With {
            .Content = New StringContent(body.ToString(Formatting.None), Text.Encoding.UTF8, "application/json")}
            request.Headers.Add("accept", "text/event-stream")
            Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(request, HttpCompletionOption.ResponseHeadersRead, cancellationToken)
                If Not response.IsSuccessStatusCode Then
                    Throw New HttpRequestException($"Chat stream error {CInt(response.StatusCode)}: {Await response.Content.ReadAsStringAsync()}")
                End If
                ' Stopping the turn closes the answer, which ends the pending read.
                Using cancellationToken.Register(Sub() response.Dispose())
                    Using reader As New StreamReader(Await response.Content.ReadAsStreamAsync(), Text.Encoding.UTF8)
                        Do
                            Dim line = Await reader.ReadLineAsync()
                            cancellationToken.ThrowIfCancellationRequested()
                            If line Is Nothing Then Return False
                            If Not onLine(line) Then Return True
                        Loop
                    End Using
                End Using
            End Using
        End Using
    End Function
End Class
