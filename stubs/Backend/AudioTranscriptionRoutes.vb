' Stand-in for the copilot API's audio transcription route (which forwards to LiteLLM's Whisper models).
' The uploaded WAV is turned into 16 kHz mono 16-bit PCM and handed to Debian's pocketsphinx_continuous;
' its utterances become the segments of an OpenAI-style verbose_json answer.
Imports System.Diagnostics
Imports System.Globalization

Public Class AudioTranscriptionRoutes
    Implements IRouteGroup

    Private Const TargetRate As Integer = 16000

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("POST", "/api/client/audio/transcriptions", True, AddressOf Transcribe)
    End Sub

    Private Sub Transcribe(ctx As RequestContext)
        Dim fields = ReadMultipart(ctx)
        Dim model As Byte() = Nothing
        Dim audio As Byte() = Nothing
        Dim modelName = If(fields.TryGetValue("model", model), Encoding.UTF8.GetString(model), "")
        Dim known = Store.Collection("curated_models").OfType(Of JObject)().Any(
            Function(m) m.Value(Of String)("type") = "transcription" AndAlso m.Value(Of String)("id").EndsWith(":" & modelName))
        If modelName = "" OrElse Not known Then
            ctx.Json(400, New JObject From {{"detail", "Unknown transcription model: " & modelName}})
            Return
        End If
        ' Only a 16-bit PCM WAV upload is accepted here; anything else is answered with 400.
        ' OpenAI's transcription endpoint, whose verbose_json answer this imitates, also accepts
        ' compressed formats such as MP3 or WebM.
        Dim pcm As Short() = If(fields.TryGetValue("file", audio), ToMono16k(audio), Nothing)
        If pcm Is Nothing Then
            ctx.Json(400, New JObject From {{"detail", "file must be a PCM WAV"}})
            Return
        End If

        Dim wavPath = Path.Combine(Path.GetTempPath(), "stt_" & Guid.NewGuid().ToString("N") & ".wav")
        Try
            File.WriteAllBytes(wavPath, ToWav(pcm))
            Dim segments = Recognize(wavPath)
            ' The language is always "en" here, whereas OpenAI's verbose_json reports the language
            ' it detected.
            ctx.Json(200, New JObject From {
                {"text", String.Join(" ", segments.Select(Function(s) s.Value(Of String)("text")))},
                {"language", "en"},
                {"duration", Math.Round(pcm.Length / CDbl(TargetRate), 3)},
                {"segments", New JArray(segments)}})
        Finally
            File.Delete(wavPath)
        End Try
    End Sub

    ''' <summary>The parts of a multipart/form-data body by field name.</summary>
    Private Shared Function ReadMultipart(ctx As RequestContext) As Dictionary(Of String, Byte())
        Dim result As New Dictionary(Of String, Byte())(StringComparer.OrdinalIgnoreCase)
        Dim contentType = If(ctx.Request.ContentType, "")
        Dim at = contentType.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
        If at < 0 Then Return result
        Dim delimiter = Encoding.ASCII.GetBytes(vbCrLf & "--" & contentType.Substring(at + 9).Trim().Trim(""""c))
        ' A leading CRLF lets the first delimiter match like the others.
        Dim body = Encoding.ASCII.GetBytes(vbCrLf).Concat(ctx.BodyBytes()).ToArray()
        Dim start = IndexOf(body, delimiter, 0)
        While start >= 0
            Dim headersAt = start + delimiter.Length + 2
            Dim headersEnd = IndexOf(body, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), headersAt)
            Dim nextStart = IndexOf(body, delimiter, headersAt)
            If headersEnd < 0 OrElse nextStart < 0 Then Exit While
            Dim headers = Encoding.UTF8.GetString(body, headersAt, headersEnd - headersAt)
            Dim name = Text.RegularExpressions.Regex.Match(headers, "name=""?([^"";\r\n]+)").Groups(1).Value
            Dim dataAt = headersEnd + 4
            result(name) = body.Skip(dataAt).Take(nextStart - dataAt).ToArray()
            start = nextStart
        End While
        Return result
    End Function

    Private Shared Function IndexOf(data As Byte(), pattern As Byte(), from As Integer) As Integer
        For i = from To data.Length - pattern.Length
            Dim j = 0
            While j < pattern.Length AndAlso data(i + j) = pattern(j)
                j += 1
            End While
            If j = pattern.Length Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The samples of a 16-bit PCM WAV, channels averaged and resampled to 16 kHz; Nothing for other data.</summary>
    Private Shared Function ToMono16k(wav As Byte()) As Short()
        If wav.Length < 12 OrElse Encoding.ASCII.GetString(wav, 0, 4) <> "RIFF" OrElse Encoding.ASCII.GetString(wav, 8, 4) <> "WAVE" Then Return Nothing
        Dim channels = 0, rate = 0, bits = 0
        Dim pos = 12
        While pos + 8 <= wav.Length
            Dim id = Encoding.ASCII.GetString(wav, pos, 4)
            Dim size = Math.Min(BitConverter.ToInt32(wav, pos + 4), wav.Length - pos - 8)
            If id = "fmt " Then
                If BitConverter.ToInt16(wav, pos + 8) <> 1 Then Return Nothing
                channels = BitConverter.ToInt16(wav, pos + 10)
                rate = BitConverter.ToInt32(wav, pos + 12)
                bits = BitConverter.ToInt16(wav, pos + 22)
            ElseIf id = "data" Then
                If bits <> 16 OrElse channels < 1 OrElse rate < 1 Then Return Nothing
                Dim frames = size \ (2 * channels)
                Dim mono(frames - 1) As Double
                For f = 0 To frames - 1
                    For c = 0 To channels - 1
                        mono(f) += BitConverter.ToInt16(wav, pos + 8 + (f * channels + c) * 2) / channels
                    Next
                Next
                Dim count = CInt(CLng(frames) * TargetRate \ rate)
                Dim result(count - 1) As Short
                For i = 0 To count - 1
                    Dim source = i * CDbl(rate) / TargetRate
                    Dim k = CInt(Math.Floor(source))
                    Dim following = If(k + 1 < frames, mono(k + 1), mono(k))
                    result(i) = CShort(Math.Round(mono(k) + (following - mono(k)) * (source - k)))
                Next
                Return result
            End If
            pos += 8 + size + (size And 1)
        End While
        Return Nothing
    End Function

    Private Shared Function ToWav(samples As Short()) As Byte()
        Using ms As New MemoryStream(), w As New BinaryWriter(ms)
            w.Write(Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + samples.Length * 2) : w.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(TargetRate) : w.Write(TargetRate * 2) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write(Encoding.ASCII.GetBytes("data")) : w.Write(samples.Length * 2)
            For Each s In samples
                w.Write(s)
            Next
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' One segment per utterance of pocketsphinx_continuous -time yes, which prints each utterance's
    ''' text and then one "word start end confidence" line per word (fillers such as &lt;s&gt; and &lt;sil&gt; included).
    ''' </summary>
    Private Shared Function Recognize(wavPath As String) As List(Of JObject)
        Dim info As New ProcessStartInfo("pocketsphinx_continuous", $"-infile ""{wavPath}"" -time yes -logfn /dev/null") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim output As String
        Using p = Process.Start(info)
            output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
        Dim segments As New List(Of JObject)
        Dim current As JObject = Nothing
        For Each line In output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts = line.Trim().Split(" "c)
            Dim startSec, endSec, confidence As Double
            Dim isWord = parts.Length = 4 AndAlso Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, startSec) AndAlso
                         Double.TryParse(parts(2), NumberStyles.Float, CultureInfo.InvariantCulture, endSec) AndAlso
                         Double.TryParse(parts(3), NumberStyles.Float, CultureInfo.InvariantCulture, confidence)
            If Not isWord Then
                current = New JObject From {{"text", line.Trim()}}
                segments.Add(current)
            ElseIf current IsNot Nothing AndAlso Not parts(0).StartsWith("<") AndAlso Not parts(0).StartsWith("[") Then
                If current("start") Is Nothing Then current("start") = startSec
                current("end") = endSec
            End If
        Next
        Return segments.Where(Function(s) s("start") IsNot Nothing).ToList()
    End Function
End Class
