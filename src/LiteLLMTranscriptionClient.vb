' Uploads a local audio file to the server's transcription endpoint as multipart form data and
' turns the JSON reply into a TranscriptionResult with text, language, duration and timed
' segments. TranscribeWithSegmentsAsync checks that the file exists and is within MaxUploadBytes,
' and tags the file part with a type from GuessMime. It passes the reply to ParseVerboseJson,
' which reads numbers through ReadDouble. TranscribeAsync wraps that call and keeps only the text.
' Every member is Shared, and requests go through AppSession.Auth.
Imports System.Globalization
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.Linq

''' <summary>
''' Speech-to-text via the Copilot server, which forwards to litellm.
''' </summary>
Public Class LiteLLMTranscriptionClient
    ''' <summary>
    ''' 25 * 1024 * 1024 = 26,214,400 bytes; only files strictly larger than this are refused.
    ''' </summary>
    Public Const MaxUploadBytes As Long = 25 * 1024 * 1024 ' LiteLLM limit (25 MB)

    ''' <summary>Parses an OpenAI-compatible verbose_json transcription response into a TranscriptionResult.</summary>
    Private Shared Function ParseVerboseJson(responseBody As String) As TranscriptionResult
        Dim result As New TranscriptionResult()
        ' A blank body returns the freshly created result instead of raising an error.
        If String.IsNullOrWhiteSpace(responseBody) Then Return result

        Try
            Dim parsed = JObject.Parse(responseBody)
            result.Text = If(parsed("text")?.ToString(), "")
            result.Language = If(parsed("language")?.ToString(), "")

            result.DurationSec = ReadDouble(parsed, "duration")

            ' A missing or non-array segments value leaves the segment list untouched.
            Dim segments = TryCast(parsed("segments"), JArray)
            If segments IsNot Nothing Then
                For Each seg As JToken In segments
                    Dim s As New TranscriptionSegment()
                    ' A missing start or end reads as 0 through ReadDouble.
                    s.StartSec = ReadDouble(seg, "start")
                    s.EndSec = ReadDouble(seg, "end")
                    s.Text = If(seg("text")?.ToString(), "")
                    result.Segments.Add(s)
                Next
            End If
        Catch
            ' Fallback: hand back the text only, or the raw body.
            Try
                ' Reached when the body is not a JSON object or a field read throws. Language,
                ' duration and any segments set before the failure stay in result, and only Text
                ' is refreshed here.
                Dim parsed = JObject.Parse(responseBody)
                result.Text = If(parsed("text")?.ToString(), "")
            Catch
                ' A body that is not JSON at all, such as a plain-text transcript, becomes the
                ' text as is.
                result.Text = responseBody
            End Try
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The value is written and parsed in the invariant culture, so 12.5 stays "12.5" on locales
    ''' that use a comma as the decimal separator. A missing or non-numeric value gives 0.
    ''' </summary>
    Private Shared Function ReadDouble(token As JToken, name As String) As Double
        ' Works both on the top-level object and on each segment token, since both are looked up
        ' by name.
        Dim value = token(name)
        If value Is Nothing Then Return 0
        Dim d As Double
        ' The token is turned into text first, so a quoted "3.2" parses as well as a number, while
        ' "abc" falls through to 0.
        If Double.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
            Return d
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The extension is matched case-insensitively, e.g. "Talk.MP3" gives "audio/mpeg". The .m4a,
    ''' .mp4 and .aac extensions all map to audio/mp4. A missing or unknown extension gets
    ''' application/octet-stream.
    ''' </summary>
    Private Shared Function GuessMime(filePath As String) As String
        Select Case IO.Path.GetExtension(filePath).ToLowerInvariant()
            Case ".wav" : Return "audio/wav"
            Case ".mp3" : Return "audio/mpeg"
            Case ".m4a", ".mp4", ".aac" : Return "audio/mp4"
            Case ".ogg", ".opus" : Return "audio/ogg"
            Case ".webm" : Return "audio/webm"
            Case ".flac" : Return "audio/flac"
            Case ".wma" : Return "audio/x-ms-wma"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

    ''' <summary>
    ''' Transcribe an audio file via server proxy (text only).
    ''' </summary>
    Public Shared Async Function TranscribeAsync(filepath As String,
                                                 model As String,
                                                 language As String) As Task(Of String)
        ' Exceptions from the upload pass through unchanged, and a Nothing result gives an empty
        ' string.
        Dim result = Await TranscribeWithSegmentsAsync(filepath, model, language)
        Return If(result?.Text, String.Empty)
    End Function

    ''' <summary>
    ''' Sends a multipart/form-data POST to /api/client/audio/transcriptions on the
    ''' Copilot server, which forwards to litellm.
    ''' </summary>
    Public Shared Async Function TranscribeWithSegmentsAsync(filepath As String,
                                                            model As String,
                                                            language As String) As Task(Of TranscriptionResult)
        If Not File.Exists(filepath) Then Throw New FileNotFoundException("Audio file not found.", filepath)
        Dim fi As New FileInfo(filepath)
        If fi.Length > MaxUploadBytes Then
            ' VB's / divides as Double, so 30,000,000 bytes is reported as about 28.61 MB, printed
            ' unrounded.
            Throw New InvalidOperationException($"Audio file is {fi.Length / (1024 * 1024)} MB, which exceeds the 25 MB LiteLLM upload limit.")
        End If

        Dim url = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client/audio/transcriptions"

        ' File part
        Dim fileBytes = File.ReadAllBytes(filepath)
        ' The whole file is held in memory, bounded by the size check above.
        Dim fileContent As New ByteArrayContent(fileBytes)
        fileContent.Headers.ContentType = New MediaTypeHeaderValue(GuessMime(filepath))

        Using content As New MultipartFormDataContent()
            ' The part is named "file" and carries the local file name without its directory.
            content.Add(fileContent, "file", Path.GetFileName(filepath))

            content.Add(New StringContent(model), "model")
            ' A blank language or "auto" in any casing omits the field, so the server detects the
            ' language itself.
            If Not String.IsNullOrWhiteSpace(language) AndAlso
                   Not language.Equals("auto", StringComparison.OrdinalIgnoreCase) Then
                content.Add(New StringContent(language), "language")
            End If

            Using request As New HttpRequestMessage(HttpMethod.Post, url)
                request.Content = content
                Using resp = Await AppSession.Auth.SendAuthenticatedRequestAsync(request)
                    ' The body is read as a string once and used either for the error message or
                    ' for parsing.
                    Dim body = Await resp.Content.ReadAsStringAsync()
                    If Not resp.IsSuccessStatusCode Then
                        ' Unlike the speech client, the raw body goes into the message without
                        ' extracting a field from it.
                        Throw New Exception($"LiteLLM transcription error {CInt(resp.StatusCode)}: {body}")
                    End If
                    ' No response format is sent in the form, so ParseVerboseJson's fallbacks also
                    ' cover a plain-text reply.
                    Return ParseVerboseJson(body)
                End Using
            End Using
        End Using
    End Function
End Class
