' Sends text to the server's speech endpoint as a JSON POST and returns the raw audio bytes of a
' successful reply. GenerateSpeechAsync checks its inputs, builds the payload, and sends it
' through AppSession.Auth. On a non-success status it decodes the reply and passes it to
' ExtractErrorMessage to build the exception text. The class keeps no state, and its private
' constructor leaves only the Shared members usable.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public NotInheritable Class LiteLLMTextToSpeechClient

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Picks a readable message from an error body by trying, in order, detail.error, detail as a
    ''' plain value, error.message, error as a plain value, then message; the first non-blank one
    ''' wins. For example, {"detail":{"error":"bad voice"}} gives "bad voice". A blank body gives
    ''' "Request failed.".
    ''' </summary>
    Private Shared Function ExtractErrorMessage(body As String) As String
        If String.IsNullOrWhiteSpace(body) Then Return "Request failed."
        Try
            Dim obj = JObject.Parse(body)
            Dim detail = obj("detail")
            ' If detail is an object with no usable error, the search moves on to the error node
            ' instead of returning the object's text.
            If TypeOf detail Is JObject Then
                Dim err = detail("error")
                If err IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(err.ToString()) Then
                    Return err.ToString()
                End If
            ElseIf detail IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(detail.ToString()) Then
                Return detail.ToString()
            End If
            Dim errNode = obj("error")
            If TypeOf errNode Is JObject Then
                Dim msg = errNode("message")
                If msg IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(msg.ToString()) Then
                    Return msg.ToString()
                End If
            ElseIf errNode IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(errNode.ToString()) Then
                Return errNode.ToString()
            End If
            Dim message = obj("message")
            If message IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(message.ToString()) Then
                Return message.ToString()
            End If
        Catch
        End Try
        ' Parse failures land here too, so a body that is not a JSON object, such as an HTML error
        ' page, is returned verbatim.
        Return body
    End Function

    ''' <summary>
    ''' Calls the Copilot server speech endpoint and returns generated audio bytes.
    ''' </summary>
    Public Shared Async Function GenerateSpeechAsync(text As String,
                                                     model As String,
                                                     Optional voice As String = "",
                                                     Optional responseFormat As String = "mp3",
                                                     Optional ct As Threading.CancellationToken = Nothing) As Task(Of Byte())
        ' Blank text or a blank model is rejected before any network work, with the offending
        ' parameter named.
        If String.IsNullOrWhiteSpace(text) Then Throw New ArgumentException("Text is required.", NameOf(text))
        If String.IsNullOrWhiteSpace(model) Then Throw New ArgumentException("LiteLLM text-to-speech model is required.", NameOf(model))

        ' TrimEnd avoids a double slash when the configured base URL ends with "/".
        Dim url = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client/audio/speech"
        ct.ThrowIfCancellationRequested()
        Dim payload As New JObject From {
            {"model", model},
            {"input", text},
            {"response_format", If(String.IsNullOrWhiteSpace(responseFormat), "mp3", responseFormat)},
            {"stream_format", "audio"}
        }

        ' The voice key is sent only when non-blank, and then trimmed; otherwise the server picks
        ' the voice.
        If Not String.IsNullOrWhiteSpace(voice) Then
            payload("voice") = New JValue(voice.Trim())
        End If

        Using req As New HttpRequestMessage(HttpMethod.Post, url)
            req.Content = New StringContent(payload.ToString(), Encoding.UTF8, "application/json")

            ' ResponseContentRead buffers the whole reply before returning, and the Using blocks
            ' dispose the response and then the request.
            Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(req, HttpCompletionOption.ResponseContentRead, ct, Nothing).ConfigureAwait(False)
                ' The body is read before the status check so the same bytes serve as audio on
                ' success or as error text on failure.
                Dim responseBytes = Await response.Content.ReadAsByteArrayAsync().ConfigureAwait(False)
                If Not response.IsSuccessStatusCode Then
                    Dim body As String = ""
                    ' If decoding fails, body stays empty and ExtractErrorMessage then yields
                    ' "Request failed.".
                    Try
                        body = Encoding.UTF8.GetString(responseBytes)
                    Catch
                    End Try
                    ' The numeric status leads the message, e.g. a 400 with detail "bad voice"
                    ' gives "... error 400: bad voice".
                    Throw New Exception("LiteLLM text-to-speech error " & CInt(response.StatusCode).ToString() & ": " & ExtractErrorMessage(body))
                End If
                Return responseBytes
            End Using
        End Using
    End Function

End Class
