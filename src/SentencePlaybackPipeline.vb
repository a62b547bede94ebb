''' <summary>
''' How far a <see cref="SentencePlaybackPipeline"/> synthesizes ahead, and how it pauses and resumes
''' the sentence being played.
''' </summary>
Public Class SentencePlaybackOptions
    ''' <summary>Syntheses running at the same time.</summary>
    Public Property MaxConcurrentSyntheses As Integer = 2
    ''' <summary>Sentences after the one being played whose synthesis may start.</summary>
    Public Property Lookahead As Integer = 3
    Public Property PausePlayback As Action
    Public Property ResumePlayback As Action
End Class

''' <summary>
''' Reads a list of sentences aloud: synthesizes up to Lookahead sentences ahead, at most
''' MaxConcurrentSyntheses at once, and plays them strictly in order through the play delegate,
''' reporting each change of state. Elapsed counts playing time, not paused time.
''' </summary>
Public NotInheritable Class SentencePlaybackPipeline
    Implements IDisposable

    Private ReadOnly _segments As IReadOnlyList(Of SentenceSegment)
    Private ReadOnly _synthesize As Func(Of SentenceSegment, CancellationToken, Task(Of Byte()))
    Private ReadOnly _play As Func(Of SentenceSegment, Byte(), CancellationToken, Task)
    Private ReadOnly _progress As Action(Of ReadAloudProgress)
    Private ReadOnly _options As SentencePlaybackOptions
    Private ReadOnly _gate As New Object()
    Private ReadOnly _stop As New CancellationTokenSource()
    Private ReadOnly _clock As New Stopwatch()
    Private ReadOnly _throttle As SemaphoreSlim
    Private _state As ReadAloudState = ReadAloudState.Idle
    Private _current As Integer = -1
    ''' <summary>Set while paused; completed by Resume or Stop.</summary>
    Private _resumed As TaskCompletionSource(Of Boolean)

    Public Sub New(segments As IReadOnlyList(Of SentenceSegment),
                   synthesize As Func(Of SentenceSegment, CancellationToken, Task(Of Byte())),
                   play As Func(Of SentenceSegment, Byte(), CancellationToken, Task),
                   progress As Action(Of ReadAloudProgress),
                   options As SentencePlaybackOptions)
        _segments = If(segments, New List(Of SentenceSegment)())
        _synthesize = synthesize
        _play = play
        _progress = progress
        _options = If(options, New SentencePlaybackOptions())
        _throttle = New SemaphoreSlim(Math.Max(1, _options.MaxConcurrentSyntheses))
    End Sub

    Public ReadOnly Property State As ReadAloudState
        Get
            SyncLock _gate
                Return _state
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsPaused As Boolean
        Get
            SyncLock _gate
                Return _resumed IsNot Nothing
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Elapsed As TimeSpan
        Get
            Return _clock.Elapsed
        End Get
    End Property

    ''' <summary>
    ''' Pauses the sentence being played and holds the next one until Resume. Only a playing run
    ''' pauses: while the audio is still being prepared it can only be stopped.
    ''' </summary>
    Public Sub Pause()
        SyncLock _gate
            If _resumed IsNot Nothing OrElse _state <> ReadAloudState.Playing Then Return
            _resumed = New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
            _clock.Stop()
            _options.PausePlayback?.Invoke()
        End SyncLock
        Report(ReadAloudState.Paused, Nothing)
    End Sub

    Public Sub [Resume]()
        Dim resumed As TaskCompletionSource(Of Boolean)
        SyncLock _gate
            resumed = _resumed
            If resumed Is Nothing Then Return
            _resumed = Nothing
            _clock.Start()
            _options.ResumePlayback?.Invoke()
        End SyncLock
        Report(ReadAloudState.Playing, Nothing)
        resumed.TrySetResult(True)
    End Sub

    Public Sub [Stop]()
        Try
            _stop.Cancel()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' Reads every sentence, and returns the final progress: Finished, Stopped (Stop or
    ''' <paramref name="ct"/>) or Failed with the error of the synthesis or playback that failed.
    ''' </summary>
    Public Async Function RunAsync(ct As CancellationToken) As Task(Of ReadAloudProgress)
        Dim syntheses(_segments.Count - 1) As Task(Of Byte())
        Dim lookahead = Math.Max(0, _options.Lookahead)
        Using run = CancellationTokenSource.CreateLinkedTokenSource(ct, _stop.Token)
            Dim token = run.Token
            Try
                For i = 0 To _segments.Count - 1
                    For ahead = i To Math.Min(_segments.Count - 1, i + lookahead)
                        If syntheses(ahead) Is Nothing Then syntheses(ahead) = SynthesizeAsync(_segments(ahead), token)
                    Next
                    SyncLock _gate
                        _current = i
                    End SyncLock
                    If Not syntheses(i).IsCompleted Then Report(ReadAloudState.Synthesizing, Nothing)
                    Dim audio = Await syntheses(i).ConfigureAwait(False)
                    Await WhilePausedAsync(token).ConfigureAwait(False)
                    token.ThrowIfCancellationRequested()
                    _clock.Start()
                    Report(ReadAloudState.Playing, Nothing)
                    Await _play(_segments(i), audio, token).ConfigureAwait(False)
                    token.ThrowIfCancellationRequested()
                Next
                _clock.Stop()
                Return Report(ReadAloudState.Finished, Nothing)
            Catch ex As OperationCanceledException When token.IsCancellationRequested
                _clock.Stop()
                Return Report(ReadAloudState.Stopped, Nothing)
            Catch ex As Exception
                _clock.Stop()
                Return Report(ReadAloudState.Failed, ex.Message)
            Finally
                ' Syntheses still running are cancelled; their outcome is dropped.
                run.Cancel()
            End Try
        End Using
    End Function

    Private Async Function SynthesizeAsync(segment As SentenceSegment, token As CancellationToken) As Task(Of Byte())
        Await _throttle.WaitAsync(token).ConfigureAwait(False)
        Try
            Return Await _synthesize(segment, token).ConfigureAwait(False)
        Finally
            _throttle.Release()
        End Try
    End Function

    Private Async Function WhilePausedAsync(token As CancellationToken) As Task
        Dim resumed As TaskCompletionSource(Of Boolean)
        SyncLock _gate
            resumed = _resumed
        End SyncLock
        If resumed Is Nothing Then Return
        Using token.Register(Sub() resumed.TrySetCanceled())
            Await resumed.Task.ConfigureAwait(False)
        End Using
    End Function

    ''' <summary>Sets the state (a pause stays shown until Resume) and reports it with the current sentence.</summary>
    Private Function Report(state As ReadAloudState, errorMessage As String) As ReadAloudProgress
        Dim progress As ReadAloudProgress
        SyncLock _gate
            If state = ReadAloudState.Paused OrElse _resumed Is Nothing OrElse state >= ReadAloudState.Finished Then _state = state
            Dim segment = If(_current >= 0, _segments(_current), Nothing)
            progress = New ReadAloudProgress(_state, _current, _segments.Count, segment?.Text,
                                             If(segment?.Start, 0), If(segment?.Length, 0), _clock.Elapsed, errorMessage)
        End SyncLock
        _progress?.Invoke(progress)
        Return progress
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _stop.Dispose()
    End Sub
End Class
