' Stand-in for the backend's text-to-speech route (a LiteLLM speech model behind the copilot API):
' the text is spoken by Debian's espeak-ng into a WAV, which lame turns into the MP3 that is returned.

Imports System.Diagnostics

Public Class AudioSpeechRoutes
    Implements IRouteGroup

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("POST", "/api/client/audio/speech", True, AddressOf SpeechAsync)
    End Sub

    Private Async Function SpeechAsync(ctx As RequestContext) As Task
        Dim body = ctx.BodyJson()
        Dim text = body.Value(Of String)("input")
        Dim format = If(body.Value(Of String)("response_format"), "mp3")
        Dim model = body.Value(Of String)("model")
        If Not Store.Collection("curated_models").OfType(Of JObject)().Any(
                Function(m) m.Value(Of String)("type") = "tts" AndAlso m.Value(Of String)("id") = "litellm:" & model) Then
            Refuse(ctx, 400, "Unknown text-to-speech model: " & model)
            Return
        End If
        If String.IsNullOrWhiteSpace(text) Then
            Refuse(ctx, 400, "input is required")
            Return
        End If
        If Not String.Equals(format, "mp3", StringComparison.OrdinalIgnoreCase) Then
            Refuse(ctx, 400, "Unsupported response_format: " & format)
            Return
        End If

        Dim wav = Path.GetTempFileName()
        Dim mp3 = Path.ChangeExtension(wav, ".mp3")
        Try
            Dim voice = body.Value(Of String)("voice")
            Dim voiceArg = If(String.IsNullOrWhiteSpace(voice), "", $" -v ""{voice.Replace("""", "")}""")
            Await RunAsync("espeak-ng", $"--stdin -w ""{wav}""{voiceArg}", text)
            Await RunAsync("lame", $"--quiet ""{wav}"" ""{mp3}""", Nothing)
            ctx.Bytes(200, "audio/mpeg", File.ReadAllBytes(mp3))
        Catch ex As InvalidOperationException
            Refuse(ctx, 500, ex.Message)
        Finally
            File.Delete(wav)
            File.Delete(mp3)
        End Try
    End Function

    ''' <summary>Answers with the status and the message as the speech route's detail.error.</summary>
    Private Shared Sub Refuse(ctx As RequestContext, status As Integer, message As String)
        ctx.Json(status, New JObject From {{"detail", New JObject From {{"error", message}}}})
    End Sub

    ''' <summary>Runs a program to its end with the given standard input; a non-zero exit throws with its error output.</summary>
    Private Shared Async Function RunAsync(program As String, arguments As String, input As String) As Task
        Dim info As New ProcessStartInfo(program, arguments) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True}
        Using proc = Process.Start(info)
            If input IsNot Nothing Then
                Dim data = Encoding.UTF8.GetBytes(input)
                Await proc.StandardInput.BaseStream.WriteAsync(data, 0, data.Length)
            End If
            proc.StandardInput.Close()
            Dim errors = Await proc.StandardError.ReadToEndAsync()
            proc.WaitForExit()
            If proc.ExitCode <> 0 Then Throw New InvalidOperationException($"{program} failed ({proc.ExitCode}): {errors.Trim()}")
        End Using
    End Function
End Class
