' Records microphone audio to a 16 kHz, 16-bit mono WAV file while moving through the Idle,
' Recording, Paused and Finalizing states. Start creates the file writer and then opens a capture
' device; capture callbacks append raw bytes to that writer and report a level. Pause and Resume
' dispose and reopen only the device, so the segments land in the same file. Elapsed time is the
' milliseconds of finished segments plus the current segment's bytes divided by 32. StopAsync
' closes the file, checks that it holds samples, saves an AudioRecording through the repository
' and returns to Idle, while Cancel deletes the files instead.
Imports System.Threading
Imports NAudio.Wave

''' <summary>
''' Owns the microphone capture lifecycle directly. One instance per
''' session.
''' </summary>
Public Class AudioRecorderSession

    ' ---------- Public state machine -------------------------
    Public ReadOnly Property State As AudioRecorderState
        Get
            Return _state
        End Get
    End Property

    Public ReadOnly Property CurrentId As String
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property ElapsedMs As Long
        Get
            ' At 16000 samples per second and 2 bytes per sample, 32 bytes make one millisecond,
            ' so 64000 bytes in the current segment add 2000 ms. Outside Recording, the current
            ' segment has already been folded into _accumulatedMs.
            Return If(_state = AudioRecorderState.Recording,
                      _accumulatedMs + (If(_segmentBytes <= 0L, 0L, _segmentBytes \ 32)),
                      _accumulatedMs)
        End Get
    End Property

    Public Event StateChanged As EventHandler(Of AudioRecorderState)
    Public Event LevelChanged As EventHandler(Of Single)         ' 0..1
    Public Event ElapsedChanged As EventHandler(Of Long)         ' ms
    Public Event ErrorOccurred As EventHandler(Of AudioRecorderErrorEventArgs)

    Public Sub New()
        ' Capture the UI SynchronizationContext at construction so the
        ' session can marshal its events even on threads that have no
        ' ambient context (e.g. the ThreadPool continuation that
        ' finishes StopAsync).
        _uiContext = SynchronizationContext.Current

        ' A WinForms timer ticks on the constructing thread's message loop. At 100 ms it drives
        ' ElapsedChanged about ten times a second while recording.
        _elapsedTimer = New System.Windows.Forms.Timer() With {.Interval = 100}
    End Sub

    ' ---------- Internals -------------------------------------
    Private _waveIn As WaveInEvent
    Private _waveWriter As WaveFileWriter
    Private _state As AudioRecorderState = AudioRecorderState.Idle
    Private _id As String
    Private _filePath As String
    Private _startedAtUtc As DateTime
    Private _accumulatedMs As Long
    ''' <summary>
    ''' Bytes written since the device was last opened. Pause and StopAsync fold them into
    ''' _accumulatedMs and then zero them.
    ''' </summary>
    Private _segmentBytes As Long
    Private _deviceIndex As Integer
    Private WithEvents _elapsedTimer As System.Windows.Forms.Timer
    Private ReadOnly _uiContext As SynchronizationContext


    ' ---------- Lifecycle -------------------------------------

    Public Function Start(deviceIndex As Integer) As Boolean
        If _state <> AudioRecorderState.Idle Then Return False
        If WaveInEvent.DeviceCount = 0 Then
            RaiseError("No microphone is available.")
            Return False
        End If
        ' An out-of-range index falls back to the first device instead of failing.
        If deviceIndex < 0 OrElse deviceIndex >= WaveInEvent.DeviceCount Then deviceIndex = 0
        _deviceIndex = deviceIndex

        Try
            AudioRecordingRepository.EnsureFolder()
            _id = AudioRecordingRepository.NewId()
            _filePath = AudioRecordingRepository.GetWavPath(_id)
            _startedAtUtc = DateTime.UtcNow
            _accumulatedMs = 0L
            _segmentBytes = 0L

            ' This format must match the one in OpenWaveIn so captured buffers can be written
            ' unchanged. The divisions by 32 and 32000 elsewhere depend on it.
            Dim fmt = New WaveFormat(16000, 16, 1)
            ' The writer exists before the device opens, so the first DataAvailable callback
            ' already has a target.
            _waveWriter = New WaveFileWriter(_filePath, fmt)

            If Not OpenWaveIn() Then
                ' OpenWaveIn has reported why; the writer is closed and its empty WAV deleted.
                CleanupRecorder()
                TryDeleteCurrentFiles()
                Return False
            End If

            SetState(AudioRecorderState.Recording)
            _elapsedTimer.Start()
            Return True
        Catch ex As Exception
            ' The partial setup is undone and any created WAV is removed. State stays Idle because
            ' SetState was never reached.
            CleanupRecorder()
            TryDeleteCurrentFiles()
            RaiseError("Could not start recording: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function Pause() As Boolean
        If _state <> AudioRecorderState.Recording Then Return False
        Try
            ' Capture stops before the bytes are folded in. The writer stays open so that Resume
            ' appends to the same file.
            _waveIn?.StopRecording()
        Catch : End Try
        _accumulatedMs += If(_segmentBytes <= 0L, 0L, _segmentBytes \ 32)
        _segmentBytes = 0L
        Try : _waveIn?.Dispose() : Catch : End Try
        _waveIn = Nothing
        SetState(AudioRecorderState.Paused)
        Return True
    End Function

    Public Function [Resume]() As Boolean
        If _state <> AudioRecorderState.Paused Then Return False
        ' A new device is opened with the saved _deviceIndex. On failure the session stays Paused,
        ' and OpenWaveIn has already raised the error.
        If Not OpenWaveIn() Then Return False
        SetState(AudioRecorderState.Recording)
        Return True
    End Function

    Public Sub Cancel()
        ' Cancel works from Recording, Paused or Finalizing. From Finalizing it removes the file
        ' that StopAsync is waiting on.
        If _state = AudioRecorderState.Idle Then Return
        Try : _elapsedTimer?.Stop() : Catch : End Try
        Try : _waveIn?.StopRecording() : Catch : End Try
        Try : _waveIn?.Dispose() : Catch : End Try
        _waveIn = Nothing
        Try : _waveWriter?.Dispose() : Catch : End Try
        _waveWriter = Nothing
        TryDeleteCurrentFiles()
        ResetState()
    End Sub

    ''' <summary>
    ''' Stops capture and finalizes the WAV. Returns the persisted
    ''' <see cref="AudioRecording"/> on success or Nothing on failure.
    ''' Waits briefly after stopping capture so the last buffers are
    ''' written before the file is closed.
    ''' </summary>
    Public Async Function StopAsync() As Task(Of AudioRecording)
        If _state = AudioRecorderState.Idle OrElse _state = AudioRecorderState.Finalizing Then Return Nothing
        SetState(AudioRecorderState.Finalizing)

        Try : _elapsedTimer?.Stop() : Catch : End Try
        Try : _waveIn?.StopRecording() : Catch : End Try
        ' The delay lets buffers delivered after StopRecording reach OnMicData and the writer
        ' before it is disposed. Folding the bytes only after the delay makes those buffers count
        ' toward the duration.
        Await Task.Delay(120)
        _accumulatedMs += If(_segmentBytes <= 0L, 0L, _segmentBytes \ 32)
        _segmentBytes = 0L
        Try : _waveIn?.Dispose() : Catch : End Try
        _waveIn = Nothing

        Try : _waveWriter?.Flush() : Catch : End Try
        Try : _waveWriter?.Dispose() : Catch : End Try
        _waveWriter = Nothing

        ' These values are copied to locals because ResetState clears the fields.
        Dim id As String = _id
        Dim path As String = _filePath
        Dim startedAt As DateTime = _startedAtUtc
        Dim durationMs = _accumulatedMs

        Try
            Dim fi = New IO.FileInfo(path)
            ' WaveFileWriter writes a 44-byte header for this format, so a file no larger than
            ' that holds no samples.
            If Not fi.Exists OrElse fi.Length <= 44L Then
                TryDeleteCurrentFiles()
                ResetState()
                RaiseError("No audio was captured.")
                Return Nothing
            End If
            If durationMs <= 0L Then
                ' For example, a 320044-byte file gives 320000 × 1000 \ 32000 = 10000 ms.
                durationMs = (fi.Length - 44L) * 1000L \ 32000L
                If durationMs < 0L Then durationMs = 0L
            End If
        Catch
            ' Cancel ran during the wait above and cleared the id and path: there is no recording.
            ResetState()
            Return Nothing
        End Try

        Dim rec = New AudioRecording() With {
                .Id = id,
                .FilePath = path,
                .DurationMs = durationMs,
                .CreatedAtUtc = startedAt,
                .Title = String.Format(Loc.Get("Audio_DefaultTitle"), startedAt.ToLocalTime().ToString("yyyy-MM-dd HH:mm")),
                .Transcription = ""
            }
        ' A failed save is reported, but the recording is still returned and its WAV is kept on
        ' disk.
        Try
            AudioRecordingRepository.Save(rec)
        Catch ex As Exception
            RaiseError(String.Format(Loc.Get("Audio_ErrSaveFailed"), ex.Message))
        End Try

        ResetState()
        Return rec
    End Function

    ' ---------- Capture wiring --------------------------------

    Private Function OpenWaveIn() As Boolean
        Try
            Dim fmt = New WaveFormat(16000, 16, 1)
            _waveIn = New WaveInEvent() With {
                .DeviceNumber = _deviceIndex,
                .WaveFormat = fmt
            }
            AddHandler _waveIn.DataAvailable, AddressOf OnMicData
            ' Ordinary stops from Pause or StopAsync carry no exception and raise nothing here.
            AddHandler _waveIn.RecordingStopped, Sub(s As Object, args As StoppedEventArgs)
                                                     ' A device that failed is reported; StopAsync does its own full teardown.
                                                     If args.Exception IsNot Nothing Then RaiseError("Recording stopped: " & args.Exception.Message)
                                                 End Sub
            _waveIn.StartRecording()
            Return True
        Catch ex As Exception
            RaiseError("Could not open microphone: " & ex.Message)
            Return False
        End Try
    End Function

    Private Sub OnMicData(sender As Object, e As WaveInEventArgs)
        ' OnMicData runs on the NAudio capture thread. A failed write is swallowed: capture
        ' continues and those bytes are not counted.
        If _waveWriter IsNot Nothing Then
            Try
                _waveWriter.Write(e.Buffer, 0, e.BytesRecorded)
                _segmentBytes += e.BytesRecorded
            Catch
            End Try
        End If
        ' The level is reported even when no writer is open.
        Dim rms = ComputeRms(e.Buffer, e.BytesRecorded)
        RaiseUi(Sub() RaiseEvent LevelChanged(Me, rms))
    End Sub

    ''' <summary>
    ''' Reads little-endian 16-bit samples, scales them to -1..1, takes the root mean square, then
    ''' multiplies by 4 and clamps. An RMS of 0.1 gives 0.4, and any RMS of 0.25 or more gives 1.0.
    ''' A trailing odd byte is ignored.
    ''' </summary>
    Private Shared Function ComputeRms(buffer As Byte(), count As Integer) As Single
        If buffer Is Nothing OrElse count < 2 Then Return 0.0F
        Dim samples = count \ 2
        Dim acc As Double = 0
        For i = 0 To samples - 1
            Dim v = BitConverter.ToInt16(buffer, i * 2) / 32768.0
            acc += v * v
        Next
        If samples = 0 Then Return 0.0F
        Dim rms = Math.Sqrt(acc / samples)
        Return CSng(Math.Min(1.0, rms * 4.0))
    End Function

    Private Sub OnElapsedTick(sender As Object, e As EventArgs) Handles _elapsedTimer.Tick
        If _state = AudioRecorderState.Recording Then
            ' This is raised directly because the WinForms timer already ticks on the UI thread.
            RaiseEvent ElapsedChanged(Me, ElapsedMs)
        End If
    End Sub

    ' ---------- Helpers ---------------------------------------

    Private Sub SetState(newState As AudioRecorderState)
        ' Repeating the current state raises no event.
        If _state = newState Then Return
        _state = newState
        RaiseUi(Sub() RaiseEvent StateChanged(Me, newState))
    End Sub

    Private Sub ResetState()
        _id = Nothing
        _filePath = Nothing
        _segmentBytes = 0L
        _accumulatedMs = 0L
        ' ResetState leaves the device and writer alone, so callers dispose them first.
        SetState(AudioRecorderState.Idle)
    End Sub

    Private Sub CleanupRecorder()
        Try : _waveIn?.Dispose() : Catch : End Try
        _waveIn = Nothing
        Try : _waveWriter?.Dispose() : Catch : End Try
        _waveWriter = Nothing
    End Sub

    ''' <summary>
    ''' Each delete is tried separately, so a failure on the WAV does not skip the JSON.
    ''' </summary>
    Private Sub TryDeleteCurrentFiles()
        Try
            If Not String.IsNullOrEmpty(_filePath) AndAlso IO.File.Exists(_filePath) Then
                IO.File.Delete(_filePath)
            End If
        Catch
        End Try
        Try
            If Not String.IsNullOrEmpty(_id) Then
                Dim jsonPath = AudioRecordingRepository.GetJsonPath(_id)
                If IO.File.Exists(jsonPath) Then IO.File.Delete(jsonPath)
            End If
        Catch
        End Try
    End Sub

    Private Sub RaiseError(msg As String)
        RaiseUi(Sub() RaiseEvent ErrorOccurred(Me, New AudioRecorderErrorEventArgs(msg)))
    End Sub

    ''' <summary>
    ''' Marshal every session event to the thread that constructed the
    ''' session. Without this, UI handlers may fire on the NAudio
    ''' callback thread or the ThreadPool continuation after StopAsync,
    ''' which would let WinForms UI access crash the app inside a
    ''' DataAvailable / Elapsed handler.
    ''' </summary>
    Private Sub RaiseUi(action As Action)
        ' With no captured context, handlers run inline on whatever thread raised the event.
        If _uiContext Is Nothing Then
            action()
            Return
        End If
        If SynchronizationContext.Current Is _uiContext Then
            action()
            Return
        End If
        ' Post queues the handler, so it runs after the caller has moved on, and the session's
        ' state may have changed by then.
        _uiContext.Post(Sub(ignore) action(), Nothing)
    End Sub
End Class
