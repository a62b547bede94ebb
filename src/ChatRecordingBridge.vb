' Connects a web pane host to a lazily created AudioRecorderSession, turning host commands into
' recorder calls and recorder events into JSON messages typed audio.record.state, level, elapsed,
' error and saved. Start picks the first input device, creates the recorder and attaches its event
' handlers once, and later commands reuse that instance. Stop runs asynchronously, posts the saved
' recording's id, title and duration, then hands the recording to the onSaved callback. Exceptions
' from recorder calls are posted as error messages instead of propagating to the host.
Imports NAudio.Wave

''' <summary>
''' Bridges chat-level audio recording to a dedicated AudioRecorderSession.
''' Drives the recording lifecycle directly - start, pause, resume, stop,
''' cancel - and posts state, level, elapsed time and errors to the host.
''' </summary>
Friend Class ChatRecordingBridge

    Private ReadOnly _host As WebPaneHost
    Private ReadOnly _onSaved As Action(Of AudioRecording)
    Private _recorder As AudioRecorderSession
    ''' <summary>
    ''' Set only while Start runs, so a nested HandleStart returns without acting.
    ''' </summary>
    Private _busy As Boolean

    Public Sub New(host As WebPaneHost, onSaved As Action(Of AudioRecording))
        If host Is Nothing Then Throw New ArgumentNullException("host")
        _host = host
        _onSaved = onSaved
    End Sub

    Public Sub HandleStart()
        If _busy Then Return
        ' A recorder that is already active gets its current state re-posted, letting the page
        ' resync instead of starting a second recording.
        If _recorder IsNot Nothing AndAlso _recorder.State <> AudioRecorderState.Idle Then
            PostState()
            Return
        End If

        Dim deviceIndex = ResolveDeviceIndex()
        ' ResolveDeviceIndex gives -1 when no device exists or counting devices failed.
        If deviceIndex < 0 Then
            PostError(Loc.Get("Transcription_ErrNoMic"))
            Return
        End If

        EnsureRecorder()
        _busy = True
        Try
            ' Only a refused start posts state here; a successful start posts nothing directly.
            If Not _recorder.Start(deviceIndex) Then
                PostState()
            End If
        Catch ex As Exception
            PostError(ex.Message)
        Finally
            ' Cleared in Finally so a thrown Start does not leave later starts ignored.
            _busy = False
        End Try
    End Sub

    Public Sub HandlePause()
        If _recorder Is Nothing Then Return
        Try
            _recorder.Pause()
        Catch ex As Exception
            PostError(ex.Message)
        End Try
    End Sub

    Public Sub HandleResume()
        If _recorder Is Nothing Then Return
        Try
            _recorder.Resume()
        Catch ex As Exception
            PostError(ex.Message)
        End Try
    End Sub

    Public Sub HandleStop()
        If _recorder Is Nothing Then Return
        ' Not awaited; StopAsync catches its own exceptions and posts them as errors.
        StopAsync()
    End Sub

    Public Sub HandleCancel()
        If _recorder Is Nothing Then Return
        Try
            _recorder.Cancel()
        Catch ex As Exception
            PostError(ex.Message)
        End Try
    End Sub

    Private Sub EnsureRecorder()
        ' The recorder is created once and reused, so handlers are never attached twice.
        If _recorder IsNot Nothing Then Return
        _recorder = New AudioRecorderSession()
        AddHandler _recorder.StateChanged, AddressOf OnRecorderStateChanged
        AddHandler _recorder.LevelChanged, AddressOf OnRecorderLevel
        AddHandler _recorder.ElapsedChanged, AddressOf OnRecorderElapsed
        AddHandler _recorder.ErrorOccurred, AddressOf OnRecorderError
    End Sub

    Private Sub OnRecorderStateChanged(sender As Object, state As AudioRecorderState)
        PostState()
    End Sub

    Private Sub OnRecorderLevel(sender As Object, level As Single)
        _host.PostJson(New With {.type = "audio.record.level", .level = level})
    End Sub

    Private Sub OnRecorderElapsed(sender As Object, elapsedMs As Long)
        _host.PostJson(New With {.type = "audio.record.elapsed", .elapsedMs = elapsedMs})
    End Sub

    Private Sub OnRecorderError(sender As Object, e As AudioRecorderErrorEventArgs)
        PostError(If(e Is Nothing, "", e.Message))
    End Sub

    Private Sub PostState()
        ' Without a recorder the page is told idle with elapsed 0.
        Dim s = If(_recorder Is Nothing, AudioRecorderState.Idle, _recorder.State)
        Dim e = If(_recorder Is Nothing, 0L, _recorder.ElapsedMs)
        _host.PostJson(New With {.type = "audio.record.state", .state = StateName(s), .elapsedMs = e})
    End Sub

    Private Sub PostError(message As String)
        _host.PostJson(New With {.type = "audio.record.error", .message = If(message, "")})
    End Sub

    Private Shared Function StateName(s As AudioRecorderState) As String
        Select Case s
            Case AudioRecorderState.Recording : Return "recording"
            Case AudioRecorderState.Paused : Return "paused"
            Case AudioRecorderState.Finalizing : Return "finalizing"
            ' Idle and any other unlisted state map to "idle".
            Case Else : Return "idle"
        End Select
    End Function

    Private Shared Function ResolveDeviceIndex() As Integer
        Try
            ' Always picks the first device; an exception while counting is treated as having no
            ' microphone.
            If WaveInEvent.DeviceCount > 0 Then Return 0
        Catch
        End Try
        Return -1
    End Function

    Private Async Function StopAsync() As Task
        Try
            Dim rec = Await _recorder.StopAsync()
            ' A Nothing recording ends the stop with no saved message.
            If rec Is Nothing Then Return
            _host.PostJson(New With {.type = "audio.record.saved", .id = rec.Id, .title = rec.DisplayTitle, .duration = rec.FormattedDuration, .durationMs = rec.DurationMs})
            ' Callback failures are swallowed because the saved message has already been posted.
            Try
                _onSaved?.Invoke(rec)
            Catch
            End Try
        Catch ex As Exception
            PostError(ex.Message)
        End Try
    End Function

End Class
