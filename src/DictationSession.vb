Imports System.IO
Imports System.Text
Imports NAudio.Wave
Imports LogiksCopilot.Audio

''' <summary>
''' Manages a hands-free, adaptive dictation session.
''' - Captures microphone audio at 16 kHz / 16-bit / mono (Whisper's native format)
'''   directly via NAudio, which gives a steady frame cadence for the RMS-based
'''   speech/silence detection.
''' - The chunking cadence (min/max chunk seconds, minimum silence) is selected
'''   from <paramref name="cadenceStep"/> via <see cref="DictationCadencePresets"/>.
'''   Defaults to <see cref="DictationCadenceStep.Medium"/>.
''' - Uploads each chunk to the transcription service through a bounded
'''   <see cref="OrderedTranscriptionPipeline"/> so we can transcribe up to several
'''   chunks concurrently while still inserting the text in spoken order.
''' </summary>
Public Class DictationSession
    Implements IDisposable

    ' Native Whisper input format.
    Private Const SampleRate As Integer = 16000
    Private Const Bits As Integer = 16
    Private Const Channels As Integer = 1
    ''' <summary>
    ''' Converts byte counts to seconds: a 64 000-byte chunk holds 2 s of audio.
    ''' </summary>
    Private Const BytesPerSec As Long = SampleRate * (Bits \ 8) * Channels   ' 32 000


    Private _cadence As DictationCadence = DictationCadencePresets.For(DictationCadenceStep.Medium)
    Public ReadOnly Property Cadence As DictationCadence
        Get
            Return _cadence
        End Get
    End Property

    ''' <summary>
    ''' Both thresholds are compared against the value from ComputeRms, which is scaled by 4. So
    ''' 0.012 is a raw RMS of 0.003 of full scale, and 0.03 is 0.0075.
    ''' </summary>
    Private Const SilenceRms As Single = 0.012F
    Private Const SpeechRms As Single = 0.03F

    Private Const MaxConcurrentUploads As Integer = 3
    Private Const DrainTimeoutMs As Integer = 60000

    Private _waveIn As WaveInEvent
    Private _chunkStream As MemoryStream
    Private _chunkWriter As WaveFileWriter
    Private _chunkBytes As Long
    Private _silenceFrames As Integer
    Private _speechFrames As Integer
    Private _model As String
    Private _language As String
    Private _insertCallback As Action(Of String)
    Private _statusCallback As Action(Of String)
    Private _levelCallback As Action(Of Single)
    Private _pipeline As OrderedTranscriptionPipeline
    Private _running As Boolean
    Private _disposed As Boolean

    ' ── Recording state ──────────────────────────────────────────────────────
    ' When a recording id is supplied we tee the captured 16 kHz mono PCM into
    ' a single WAV file alongside the chunking pipeline.  Buffers are written
    ' to disk on the audio thread so we don't need to retain multi-second
    ' captures in memory just to recover them at stop time.  Finalisation
    ' saves the recording entry.
    Private _recordingId As String
    Private _recordingPath As String
    Private _recordingWriter As WaveFileWriter
    Private _recordingBytes As Long
    Private _recordingStartedUtc As DateTime
    Private _transcriptBuilder As StringBuilder


    Public Sub Start(deviceIndex As Integer, model As String, language As String,
                     insertCallback As Action(Of String),
                     statusCallback As Action(Of String),
                     levelCallback As Action(Of Single),
                     Optional recordingId As String = Nothing,
                     Optional cadenceStep As DictationCadenceStep = DictationCadenceStep.Medium)
        ' A second Start while running is ignored, so the first call's settings stay in effect.
        If _running Then Return
        _cadence = DictationCadencePresets.For(cadenceStep)
        _model = model
        _language = If(language, "")
        _insertCallback = insertCallback
        _statusCallback = statusCallback
        _levelCallback = levelCallback
        ' An empty id means no durable WAV is written.
        _recordingId = If(recordingId, "")

        ' Chunks are uploaded up to three at a time, but their text reaches EmitTranscribedText in
        ' submission order.
        _pipeline = New OrderedTranscriptionPipeline(MaxConcurrentUploads, AddressOf TranscribeChunkAsync, AddressOf EmitTranscribedText)

        OpenChunk()

        ' Open a parallel WAV writer when the caller asked for durable
        ' recording.  Failure here is non-fatal; we fall back to chunk-only
        ' transcription so dictation still works if the disk is full.
        If Not String.IsNullOrEmpty(_recordingId) Then
            Try
                AudioRecordingRepository.EnsureFolder()
                _recordingPath = AudioRecordingRepository.GetWavPath(_recordingId)
                _recordingWriter = New WaveFileWriter(_recordingPath, New WaveFormat(SampleRate, Bits, Channels))
                _recordingBytes = 0
                _recordingStartedUtc = DateTime.UtcNow
                _transcriptBuilder = New StringBuilder()
            Catch
                _recordingWriter = Nothing
                _recordingPath = Nothing
            End Try
        End If

        Dim fmt = New WaveFormat(SampleRate, Bits, Channels)
        ' A negative device index falls back to device 0. Each callback then carries roughly 100
        ' ms, about 3 200 bytes, so frame counts are in 100 ms units.
        _waveIn = New WaveInEvent() With {
            .DeviceNumber = If(deviceIndex < 0, 0, deviceIndex),
            .WaveFormat = fmt,
            .BufferMilliseconds = 100
        }
        AddHandler _waveIn.DataAvailable, AddressOf OnMicData
        _waveIn.StartRecording()
        _running = True
        _statusCallback?.Invoke("listening")
    End Sub

    Private Sub FinalizeRecordingIfAny()
        If _recordingWriter Is Nothing Then Return
        ' Copy these before the fields are cleared below. Clearing them also makes a second call
        ' return at the first check.
        Dim path = _recordingPath
        Dim id = _recordingId
        Dim bytes = _recordingBytes
        Try : _recordingWriter.Flush() : Catch : End Try
        Try : _recordingWriter.Dispose() : Catch : End Try
        _recordingWriter = Nothing
        _recordingPath = Nothing
        _recordingId = Nothing
        If String.IsNullOrEmpty(path) OrElse String.IsNullOrEmpty(id) Then Return
        ' Discard tiny (about 0.13 s) captures so we don't litter the list with
        ' pop-noise from quick start/stop toggles.
        If bytes < 4096 Then
            Try
                If File.Exists(path) Then File.Delete(path)
            Catch
            End Try
            Return
        End If
        ' The VB "/" operator gives a Double, so nothing is truncated early: 96 000 bytes / 32 000
        ' * 1000 = 3000 ms.
        Dim durMs As Long = CLng(bytes / BytesPerSec * 1000)
        Dim transcriptText As String = ""
        If _transcriptBuilder IsNot Nothing Then
            SyncLock _transcriptBuilder
                transcriptText = _transcriptBuilder.ToString().Trim()
            End SyncLock
        End If
        Try
            AudioRecordingRepository.Save(New AudioRecording With {
                .Id = id,
                .Title = "",
                .FilePath = path,
                .CreatedAtUtc = If(_recordingStartedUtc = Nothing, DateTime.UtcNow, _recordingStartedUtc),
                .DurationMs = durMs,
                .Transcription = transcriptText,
                .Language = If(_language, "")
            })
        Catch
            ' Best effort.
        End Try
    End Sub

    Private Sub OpenChunk()
        _chunkStream = New MemoryStream()
        ' The wrapper lets the writer's Dispose finish the WAV header without closing
        ' _chunkStream, so FlushChunk can still read the bytes.
        _chunkWriter = New WaveFileWriter(New IgnoreDisposeStream(_chunkStream),
                                          New WaveFormat(SampleRate, Bits, Channels))
        _chunkBytes = 0
        _silenceFrames = 0
        _speechFrames = 0
    End Sub

    Private Sub OnMicData(sender As Object, e As WaveInEventArgs)
        If Not _running Then Return
        ' After a final flush no chunk is open, so late buffers are dropped here.
        If _chunkWriter Is Nothing Then Return
        Try
            _chunkWriter.Write(e.Buffer, 0, e.BytesRecorded)
            _chunkBytes += e.BytesRecorded
        Catch
        End Try
        ' Tee raw PCM into the durable WAV file (if recording is enabled).
        ' Same buffer; no extra allocation, no matter how long the session runs.
        If _recordingWriter IsNot Nothing Then
            Try
                _recordingWriter.Write(e.Buffer, 0, e.BytesRecorded)
                _recordingBytes += e.BytesRecorded
            Catch
            End Try
        End If

        Dim rms = ComputeRms(e.Buffer, e.BytesRecorded)
        Try
            _levelCallback?.Invoke(rms)
        Catch
        End Try

        ' Any frame at or above SilenceRms resets the silence run. Frames between 0.012 and 0.03
        ' reset it but do not count as speech.
        If rms < SilenceRms Then
            _silenceFrames += 1
        Else
            _silenceFrames = 0
        End If

        If rms >= SpeechRms Then
            _speechFrames += 1
        End If

        Dim secs = _chunkBytes / BytesPerSec
        Dim flush As Boolean = False

        ' MaxChunkSec forces a cut even mid-speech. Otherwise a cut needs both MinChunkSec of
        ' audio and a long enough silence run.
        If secs >= _cadence.MaxChunkSec Then
            flush = True
        ElseIf secs >= _cadence.MinChunkSec AndAlso _silenceFrames >= _cadence.SilenceFramesNeeded Then
            flush = True
        End If

        If flush Then FlushChunk(False)
    End Sub

    Private Sub FlushChunk(forceFinal As Boolean)
        Dim stream = _chunkStream
        ' A chunk with too few speech frames is discarded without being uploaded.
        Dim hadEnoughSpeech As Boolean = (_speechFrames >= _cadence.MinSpeechFramesPerChunk)

        ' The writer must be flushed and disposed before ToArray, so the RIFF and data length
        ' fields in the header are written.
        Try : _chunkWriter?.Flush() : Catch : End Try
        Try : _chunkWriter?.Dispose() : Catch : End Try
        _chunkStream = Nothing
        _chunkWriter = Nothing

        ' 1024 bytes is a 44-byte header plus about 30 ms of audio; anything at or below that is
        ' dropped.
        If hadEnoughSpeech AndAlso stream IsNot Nothing AndAlso stream.Length > 1024 Then
            Dim wavBytes As Byte() = Nothing
            Try : wavBytes = stream.ToArray() : Catch : End Try
            Try : stream.Dispose() : Catch : End Try

            If wavBytes IsNot Nothing Then
                _pipeline?.Submit(wavBytes)
            End If
        ElseIf stream IsNot Nothing Then
            Try : stream.Dispose() : Catch : End Try
        End If

        ' A final flush leaves no chunk open, which stops all further chunking.
        If Not forceFinal Then OpenChunk()
    End Sub

    Private Sub EmitTranscribedText(text As String)
        If String.IsNullOrEmpty(text) Then Return
        Try
            ' The trailing space keeps consecutive chunks from running together.
            _insertCallback?.Invoke(text & " ")
        Catch
        End Try
        If _transcriptBuilder IsNot Nothing Then
            SyncLock _transcriptBuilder
                _transcriptBuilder.Append(text)
                _transcriptBuilder.Append(" "c)
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Text with no letter or digit, such as "..." or "♪", becomes "" and is then skipped by
    ''' EmitTranscribedText.
    ''' </summary>
    Private Shared Function SanitizeWhisperText(text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        Dim t = text.Trim()
        If t.Length = 0 Then Return ""
        Dim hasAlnum As Boolean = False
        For Each ch In t
            If Char.IsLetterOrDigit(ch) Then
                hasAlnum = True
                Exit For
            End If
        Next
        Return If(hasAlnum, t, "")
    End Function

    Private Shared Function ComputeRms(buffer As Byte(), count As Integer) As Single
        If buffer Is Nothing OrElse count < 2 Then Return 0F
        Dim samples As Integer = count \ 2
        If samples = 0 Then Return 0F
        Dim sumSq As Double = 0
        For i As Integer = 0 To samples - 1
            ' Reads little-endian signed 16-bit samples into [-1, 1). An odd trailing byte is
            ' ignored by count \ 2.
            Dim v As Double = BitConverter.ToInt16(buffer, i * 2) / 32768.0
            sumSq += v * v
        Next
        Dim rms = Math.Sqrt(sumSq / samples)
        ' The ×4 gain makes quiet speech visible on the level meter. For example, a raw RMS of 0.1
        ' reports 0.4, and anything from 0.25 up clamps to 1.
        Return CSng(Math.Min(1.0, rms * 4.0))
    End Function

    ''' <summary>
    ''' Releases capture resources only. It neither drains the pipeline nor saves the recording;
    ''' only StopAsync does that.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then Return
        _disposed = True
        Try : _waveIn?.StopRecording() : Catch : End Try
        Try : _waveIn?.Dispose() : Catch : End Try
        Try : _chunkWriter?.Dispose() : Catch : End Try
        Try : _chunkStream?.Dispose() : Catch : End Try
        ' The durable WAV is closed (its header written) but not saved as a recording.
        Try : _recordingWriter?.Dispose() : Catch : End Try
    End Sub

    ''' <summary>
    ''' Forwards every member to the inner stream except Dispose, which is inherited and never
    ''' reaches it.
    ''' </summary>
    Private Class IgnoreDisposeStream
        Inherits Stream
        Private ReadOnly _inner As Stream
        Public Sub New(inner As Stream)
            _inner = inner
        End Sub
        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return _inner.CanRead
            End Get
        End Property
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return _inner.CanSeek
            End Get
        End Property
        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return _inner.CanWrite
            End Get
        End Property
        Public Overrides ReadOnly Property Length As Long
            Get
                Return _inner.Length
            End Get
        End Property
        Public Overrides Property Position As Long
            Get
                Return _inner.Position
            End Get
            Set(value As Long)
                _inner.Position = value
            End Set
        End Property
        Public Overrides Sub Flush()
            _inner.Flush()
        End Sub
        Public Overrides Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
            Return _inner.Read(buffer, offset, count)
        End Function
        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Return _inner.Seek(offset, origin)
        End Function
        Public Overrides Sub SetLength(value As Long)
            _inner.SetLength(value)
        End Sub
        Public Overrides Sub Write(buffer As Byte(), offset As Integer, count As Integer)
            _inner.Write(buffer, offset, count)
        End Sub
    End Class

    Public Async Function StopAsync() As Task
        If Not _running Then Return
        ' Clearing _running first makes OnMicData ignore any buffers still delivered while capture
        ' stops.
        _running = False

        Try : _waveIn?.StopRecording() : Catch : End Try
        Try : _waveIn?.Dispose() : Catch : End Try
        _waveIn = Nothing

        FlushChunk(True)

        Dim p = _pipeline
        If p IsNot Nothing Then
            Try
                ' Waits at most 60 s for outstanding uploads. On timeout the recording is saved
                ' with whatever transcript has arrived so far.
                Await Task.WhenAny(p.DrainAsync(), Task.Delay(DrainTimeoutMs))
            Catch
            End Try
        End If

        ' After the last chunk has been transcribed and inserted, finalise the
        ' durable WAV and its saved record so the recordings list shows the new
        ' take immediately.
        FinalizeRecordingIfAny()

        _statusCallback?.Invoke("stopped")
    End Function

    Private Async Function TranscribeChunkAsync(payload As Byte()) As Task(Of String)
        ' A unique file per chunk keeps concurrent uploads apart. The Finally deletes it even when
        ' transcription throws.
        Dim tmpPath = Path.Combine(Path.GetTempPath(), "RI_dictate_" & Guid.NewGuid().ToString("N") & ".wav")
        Try
            File.WriteAllBytes(tmpPath, payload)
            Dim tr = Await LiteLLMTranscriptionClient.TranscribeWithSegmentsAsync(tmpPath, _model, _language)
            Return SanitizeWhisperText(If(tr?.Text, ""))
        Finally
            Try
                If File.Exists(tmpPath) Then File.Delete(tmpPath)
            Catch
            End Try
        End Try
    End Function
End Class
