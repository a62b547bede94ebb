Imports NAudio.Wave

''' <summary>
''' Voice input of the chat: the mic button records from the first microphone; the second press
''' stops, transcribes the recording and hands the text to the pane (the recording is then removed).
''' </summary>
Public Class ChatMicSession
    Public Event StateChanged As EventHandler(Of AudioRecorderState)
    Public Event LevelChanged As EventHandler(Of Single)
    Public Event TextTranscribed As EventHandler(Of ChatMicTextEventArgs)
    Public Event ErrorOccurred As EventHandler(Of ChatMicErrorEventArgs)

    Private ReadOnly _context As SharedContext.ISharedContext
    Private _recorder As AudioRecorderSession

    Public Sub New(context As SharedContext.ISharedContext)
        _context = context
    End Sub

    Public ReadOnly Property State As AudioRecorderState
        Get
            Return If(_recorder Is Nothing, AudioRecorderState.Idle, _recorder.State)
        End Get
    End Property

    ''' <summary>Starts recording when idle; stops and transcribes when recording.</summary>
    Public Async Function ToggleAsync() As Task
        If State = AudioRecorderState.Idle Then
            Start()
        ElseIf State <> AudioRecorderState.Finalizing Then
            Await StopAndTranscribeAsync()
        End If
    End Function

    Private Sub Start()
        Dim hasMic = False
        Try
            hasMic = WaveInEvent.DeviceCount > 0
        Catch
            ' No audio system at all counts as no microphone.
        End Try
        If Not hasMic Then
            RaiseEvent ErrorOccurred(Me, New ChatMicErrorEventArgs(Loc.Get("Transcription_ErrNoMic")))
            Return
        End If
        If _recorder Is Nothing Then
            _recorder = New AudioRecorderSession()
            AddHandler _recorder.StateChanged, Sub(s, state) RaiseEvent StateChanged(Me, state)
            AddHandler _recorder.LevelChanged, Sub(s, level) RaiseEvent LevelChanged(Me, level)
            AddHandler _recorder.ErrorOccurred, Sub(s, e) RaiseEvent ErrorOccurred(Me, New ChatMicErrorEventArgs(e.Message))
        End If
        _recorder.Start(0)
    End Sub

    Private Async Function StopAndTranscribeAsync() As Task
        Dim rec = Await _recorder.StopAsync()
        If rec Is Nothing Then Return
        Try
            Dim text = Await AudioTranscriptionService.TranscribeAsync(rec, _context)
            If Not String.IsNullOrWhiteSpace(text) Then RaiseEvent TextTranscribed(Me, New ChatMicTextEventArgs(text.Trim()))
        Catch ex As Exception
            RaiseEvent ErrorOccurred(Me, New ChatMicErrorEventArgs(ex.Message))
        Finally
            Try
                AudioRecordingRepository.Delete(rec.Id)
            Catch
            End Try
        End Try
    End Function
End Class
