' Runs one process-wide read-aloud session at a time. Text is split into sentence segments and
' handed to a SentencePlaybackPipeline, along with a delegate that requests MP3 speech for each
' segment and a nested WaveOutEvent player for the resulting bytes. Progress reports flow through
' Raise into the cached LastProgress and the ProgressChanged event. One lock guards the shared
' state: the current pipeline and player, a run counter, and the last text, model and voice.
' StartAsync stops the old session before installing the new one, and its run id stops an older
' run's cleanup from clearing a newer run.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Threading
Imports System.Threading.Tasks
Imports NAudio.Wave
Imports LogiksCopilot.Audio

Public Class ReadAloudActiveEventArgs
    Inherits EventArgs

    Private _IsActive As Boolean

    Public Sub New(isActive As Boolean)
        _IsActive = isActive
    End Sub

    Public ReadOnly Property IsActive As Boolean
        Get
            Return _IsActive
        End Get
    End Property

End Class

''' <summary>
''' Wraps one progress snapshot; Raise creates one per report.
''' </summary>
Public Class ReadAloudProgressEventArgs
    Inherits EventArgs

    Private _Progress As ReadAloudProgress

    Public Sub New(progress As ReadAloudProgress)
        _Progress = progress
    End Sub

    Public ReadOnly Property Progress As ReadAloudProgress
        Get
            Return _Progress
        End Get
    End Property

End Class

''' <summary>
''' Application-global parallel read-aloud service.
'''
''' Inference (LiteLLM speech HTTP calls) and playback are
''' decoupled: several sentences are synthesized concurrently through
''' LiteLLMTextToSpeechClient.GenerateSpeechAsync while a single WaveOut device plays
''' sentences strictly in order (see SentencePlaybackPipeline).
'''
''' The service is a singleton - at most one session plays at a time; starting a new
''' read aloud stops the previous one. Clients subscribe to ProgressChanged to receive
''' sentence-level state.
''' </summary>
Public NotInheritable Class TextToSpeechPlaybackService

    ''' <summary>
    ''' Never instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Raised by Raise with Nothing as sender, on whatever thread reported the progress; exceptions
    ''' from handlers are swallowed.
    ''' </summary>
    Public Shared Event ProgressChanged As EventHandler(Of ReadAloudProgressEventArgs)

    ''' <summary>
    ''' Guards every shared field below and is held only briefly; Pause and Resume call into the
    ''' pipeline after releasing it.
    ''' </summary>
    Private Shared ReadOnly Gate As New Object()
    Private Shared _pipeline As SentencePlaybackPipeline
    Private Shared _player As SentenceWaveOutPlayer
    ''' <summary>
    ''' Incremented by each StartAsync; a run's Finally clears the shared fields only if this still
    ''' equals the value it captured.
    ''' </summary>
    Private Shared _runId As Integer
    Private Shared _lastProgress As ReadAloudProgress
    ''' <summary>
    ''' These three remember the most recent non-empty start for RestartAsync; Stop does not clear
    ''' them.
    ''' </summary>
    Private Shared _lastText As String
    Private Shared _lastModel As String
    Private Shared _lastVoice As String

    ''' <summary>
    ''' A missing pipeline, or a state such as Finished, gives False.
    ''' </summary>
    Public Shared ReadOnly Property IsActive As Boolean
        Get
            SyncLock Gate
                If _pipeline Is Nothing Then Return False
                Dim state = _pipeline.State
                Return state = ReadAloudState.Synthesizing OrElse
                    state = ReadAloudState.Playing OrElse
                    state = ReadAloudState.Paused
            End SyncLock
        End Get
    End Property

    Public Shared ReadOnly Property IsPaused As Boolean
        Get
            SyncLock Gate
                Return _pipeline IsNot Nothing AndAlso _pipeline.IsPaused
            End SyncLock
        End Get
    End Property

    Public Shared ReadOnly Property LastProgress As ReadAloudProgress
        Get
            SyncLock Gate
                Return _lastProgress
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Uses the running pipeline's time, else the last reported progress's time, else zero.
    ''' </summary>
    Public Shared ReadOnly Property Elapsed As TimeSpan
        Get
            SyncLock Gate
                If _pipeline IsNot Nothing Then Return _pipeline.Elapsed
                If _lastProgress IsNot Nothing Then Return _lastProgress.Elapsed
            End SyncLock
            Return TimeSpan.Zero
        End Get
    End Property

    Public Shared Function SplitIntoSentences(text As String) As IReadOnlyList(Of SentenceSegment)
        Return SentenceSplitter.Split(text)
    End Function

    ''' <summary>
    ''' The reference is read under Gate but Pause runs outside it; with no pipeline this does
    ''' nothing, and failures are ignored.
    ''' </summary>
    Public Shared Sub Pause()
        Dim pipeline As SentencePlaybackPipeline
        SyncLock Gate
            pipeline = _pipeline
        End SyncLock
        Try
            pipeline?.Pause()
        Catch
        End Try
    End Sub

    Public Shared Sub [Resume]()
        Dim pipeline As SentencePlaybackPipeline
        SyncLock Gate
            pipeline = _pipeline
        End SyncLock
        Try
            pipeline?.Resume()
        Catch
        End Try
    End Sub

    Public Shared Sub [Stop]()
        SyncLock Gate
            StopCurrentLocked()
        End SyncLock
    End Sub

    ''' <summary>
    ''' A blank newModel keeps the remembered model, otherwise the trimmed value is used and then
    ''' remembered. Returns Nothing rather than a task when nothing was started before.
    ''' </summary>
    Public Shared Function RestartAsync(Optional newModel As String = Nothing) As Task(Of ReadAloudProgress)
        Dim text As String
        Dim model As String
        Dim voice As String
        SyncLock Gate
            text = _lastText
            model = If(String.IsNullOrWhiteSpace(newModel), _lastModel, newModel.Trim())
            voice = _lastVoice
        End SyncLock

        If String.IsNullOrWhiteSpace(text) OrElse String.IsNullOrWhiteSpace(model) Then Return Nothing
        Return StartAsync(text, model, voice)
    End Function

    ''' <summary>
    ''' Caller must hold Gate. Fields are cleared before stopping; the player is not disposed here
    ''' because the stopped run's StartAsync Finally disposes it.
    ''' </summary>
    Private Shared Sub StopCurrentLocked()
        Dim pipeline = _pipeline
        _pipeline = Nothing
        _player = Nothing
        If pipeline IsNot Nothing Then
            Try
                pipeline.Stop()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Pipeline progress callback; Nothing reports are dropped. The event fires outside Gate, so
    ''' handlers may call Stop or StartAsync without deadlock.
    ''' </summary>
    Private Shared Sub Raise(progress As ReadAloudProgress)
        If progress Is Nothing Then Return

        SyncLock Gate
            _lastProgress = progress
        End SyncLock

        Try
            RaiseEvent ProgressChanged(Nothing, New ReadAloudProgressEventArgs(progress))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Plays one MP3 sentence at a time; the fields expose the current sentence's device, reader
    ''' and stream so that Pause, Resume and Dispose can reach them from other threads.
    ''' </summary>
    Private NotInheritable Class SentenceWaveOutPlayer
        Implements IDisposable

        Private ReadOnly _gate As New Object()
        Private _waveOut As WaveOutEvent
        Private _reader As Mp3FileReader
        Private _stream As IO.MemoryStream
        Private _paused As Boolean
        ''' <summary>
        ''' Once set, PlayAsync refuses new sentences and Dispose does nothing.
        ''' </summary>
        Private _disposed As Boolean

        Public Sub Pause()
            SyncLock _gate
                If _waveOut Is Nothing OrElse _paused Then Return
                Try
                    _waveOut.Pause()
                    _paused = True
                Catch
                End Try
            End SyncLock
        End Sub

        Public Sub [Resume]()
            SyncLock _gate
                If _waveOut Is Nothing OrElse Not _paused Then Return
                Try
                    _waveOut.Play()
                    _paused = False
                Catch
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Detaches the resources under the lock and releases them outside it. Stopping the device
        ''' raises PlaybackStopped, which ends an in-flight PlayAsync whose Finally then disposes
        ''' the same objects again.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dim waveOut As WaveOutEvent
            Dim reader As Mp3FileReader
            Dim stream As IO.MemoryStream
            SyncLock _gate
                If _disposed Then Return
                _disposed = True
                waveOut = _waveOut
                reader = _reader
                stream = _stream
                _waveOut = Nothing
                _reader = Nothing
                _stream = Nothing
            End SyncLock

            DisposeQuietly(waveOut, reader, stream)
        End Sub

        ''' <summary>
        ''' Stops the device before disposing the reader it reads from; separate Try blocks keep one
        ''' failure from skipping the rest.
        ''' </summary>
        Private Shared Sub DisposeQuietly(waveOut As WaveOutEvent, reader As Mp3FileReader, stream As IO.MemoryStream)
            If waveOut IsNot Nothing Then
                Try
                    waveOut.Stop()
                Catch
                End Try
                Try
                    waveOut.Dispose()
                Catch
                End Try
            End If

            If reader IsNot Nothing Then
                Try
                    reader.Dispose()
                Catch
                End Try
            End If

            If stream IsNot Nothing Then
                Try
                    stream.Dispose()
                Catch
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Completes when PlaybackStopped fires, with its exception if it reports one. Cancellation
        ''' stops the device and cancels the task, and the objects are published only while this
        ''' sentence plays.
        ''' </summary>
        Public Async Function PlayAsync(segment As SentenceSegment, audio As Byte(), token As CancellationToken) As Task
            token.ThrowIfCancellationRequested()

            ' Continuations run asynchronously so awaiting code never runs inside NAudio's stop
            ' callback or the token callback.
            Dim completion As New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
            ' Read-only view over the caller's array, disposed with the reader afterwards.
            Dim stream As New IO.MemoryStream(audio, False)
            Dim reader As Mp3FileReader = Nothing
            Dim waveOut As WaveOutEvent = Nothing
            Try
                reader = New Mp3FileReader(stream)
                waveOut = New WaveOutEvent()
                waveOut.Init(reader)

                AddHandler waveOut.PlaybackStopped, Sub(sender, args)
                                                        If args IsNot Nothing AndAlso args.Exception IsNot Nothing Then
                                                            completion.TrySetException(args.Exception)
                                                        Else
                                                            completion.TrySetResult(True)
                                                        End If
                                                    End Sub

                SyncLock _gate
                    ' After Dispose, the new device is never registered, and the Finally releases
                    ' it.
                    If _disposed Then Throw New OperationCanceledException(token)
                    _waveOut = waveOut
                    _reader = reader
                    _stream = stream
                    _paused = False
                End SyncLock

                ' Registering on an already-canceled token runs the callback at once, so a cancel
                ' arriving after the first check still stops playback.
                Using token.Register(Sub()
                                         Try
                                             waveOut.Stop()
                                         Catch
                                         End Try
                                         completion.TrySetCanceled()
                                     End Sub)
                    waveOut.Play()
                    Await completion.Task.ConfigureAwait(False)
                End Using
                ' PlaybackStopped may set a result before the cancel callback runs; this keeps a
                ' canceled sentence from counting as completed.
                token.ThrowIfCancellationRequested()
            Finally
                ' Fields are cleared first so Pause, Resume or Dispose stop touching objects being
                ' released.
                SyncLock _gate
                    _waveOut = Nothing
                    _reader = Nothing
                    _stream = Nothing
                    _paused = False
                End SyncLock
                DisposeQuietly(waveOut, reader, stream)
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Starts reading <paramref name="text"/> aloud using <paramref name="model"/>.
    ''' Any previous session is stopped first.  Returns when
    ''' the text has been fully read or the session is stopped.
    ''' </summary>
    Public Shared Async Function StartAsync(text As String, model As String,
                                            Optional voice As String = "") As Task(Of ReadAloudProgress)
        Dim segments = SentenceSplitter.Split(text)
        ' Empty text stops any previous session, then raises and returns Finished with sentence
        ' index -1. It registers no session and leaves the remembered text for RestartAsync unchanged.
        If segments Is Nothing OrElse segments.Count = 0 Then
            [Stop]()
            Dim finished As New ReadAloudProgress(ReadAloudState.Finished, -1, 0, "", 0, 0, TimeSpan.Zero, Nothing)
            Raise(finished)
            Return finished
        End If

        Dim player = New SentenceWaveOutPlayer()

        ' The service never calls the player's Pause and Resume directly; they are handed to the
        ' pipeline here.
        Dim options As New SentencePlaybackOptions() With {
            .MaxConcurrentSyntheses = 2,
            .Lookahead = 3,
            .PausePlayback = AddressOf player.Pause,
            .ResumePlayback = AddressOf player.Resume
        }

        ' Nothing becomes an empty string, and " alloy " becomes "alloy"; RestartAsync reuses this
        ' trimmed value.
        Dim selectedVoice As String = If(voice, "").Trim()
        ' Mp3 is requested because the player decodes with Mp3FileReader.
        Dim pipeline As New SentencePlaybackPipeline(
            segments,
            Function(segment As SentenceSegment, token As CancellationToken) LiteLLMTextToSpeechClient.GenerateSpeechAsync(
                segment.Text, model, selectedVoice, "mp3", token),
            AddressOf player.PlayAsync,
            AddressOf Raise,
            options)

        ' The pipeline is built before taking Gate; stopping the old session and installing the
        ' new one happen in one locked step.
        Dim runId As Integer
        SyncLock Gate
            StopCurrentLocked()
            _runId += 1
            runId = _runId
            _pipeline = pipeline
            _player = player
            _lastText = text
            _lastModel = model
            _lastVoice = selectedVoice
        End SyncLock

        Try
            ' With no token, the run ends only by finishing or by pipeline.Stop from Stop or a
            ' later StartAsync.
            Return Await pipeline.RunAsync(CancellationToken.None).ConfigureAwait(False)
        Finally
            ' If run 1 is replaced by run 2, run 1 sees _runId = 2 and leaves run 2's fields
            ' alone, yet it still disposes its own pipeline and player.
            SyncLock Gate
                If runId = _runId Then
                    _pipeline = Nothing
                    _player = Nothing
                End If
            End SyncLock
            Try
                pipeline.Dispose()
            Catch
            End Try
            Try
                player.Dispose()
            Catch
            End Try
        End Try
    End Function

End Class
