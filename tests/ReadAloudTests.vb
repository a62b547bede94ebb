Imports SharedLibrary

Public Class ReadAloudTests
    ''' <summary>
    ''' Offsets count from the raw text. In the first row, the 12-character "Hello there." plus a
    ''' space puts the next sentence at 13. In the second, the two leading spaces, the 17 characters
    ''' and two CR LF pairs put "Next line" at 23. The point in 3.14 ends no sentence, and closing
    ''' quotes and parentheses stay with their sentence.
    ''' </summary>
    <Theory>
    <InlineData("Hello there. How are you? Fine!", "0:Hello there.|13:How are you?|26:Fine!")>
    <InlineData("  Pi is 3.14 today." & vbCrLf & vbCrLf & "Next line", "2:Pi is 3.14 today.|23:Next line")>
    <InlineData("He said ""Stop!"" Then (he left.) End", "0:He said ""Stop!""|16:Then (he left.)|32:End")>
    <InlineData(" ...  ", "1:...")>
    <InlineData(Nothing, "")>
    Public Sub SplitsSentencesWithTheirOffsetsInTheText(text As String, expected As String)
        Dim segments = SentenceSplitter.Split(text)
        Assert.Equal(expected, String.Join("|", segments.Select(Function(s) s.Start & ":" & s.Text)))
        ' Each segment must be an exact slice of the text at its Start and Length, and its Index
        ' must equal its place in the list; for Nothing the loop never runs, so Substring is not
        ' reached.
        For Each segment In segments
            Assert.Equal(segment.Text, text.Substring(segment.Start, segment.Length))
            Assert.Equal(segments.ToList().IndexOf(segment), segment.Index)
        Next
    End Sub

    Private Shared Function Sentences(count As Integer) As IReadOnlyList(Of SentenceSegment)
        Return SentenceSplitter.Split(String.Join(" ", Enumerable.Range(0, count).Select(Function(i) $"Sentence {i}.")))
    End Function

    <Fact>
    Public Sub PipelinePlaysInOrderWithinItsBoundsWhenSynthesesFinishOutOfOrder()
        Dim segments = Sentences(7)
        ' mostRunning records the peak of concurrent syntheses. tooFarAhead collects any sentence
        ' whose synthesis begins more than Lookahead past those already played: with Lookahead 3
        ' and nothing played, sentences 0 to 3 may start but 4 may not.
        Dim running = 0, mostRunning = 0, played As New List(Of Integer), tooFarAhead As New List(Of Integer)
        Dim options As New SentencePlaybackOptions With {.MaxConcurrentSyntheses = 2, .Lookahead = 3}
        Dim synthesize = Async Function(segment As SentenceSegment, token As CancellationToken) As Task(Of Byte())
                             ' Delays shrink with the index: sentence 0 waits 7 × 15 = 105 ms and
                             ' sentence 6 only 15 ms, so later syntheses finish first and the
                             ' pipeline has to reorder them.
                             Dim now = Interlocked.Increment(running)
                             SyncLock played
                                 mostRunning = Math.Max(mostRunning, now)
                                 If segment.Index > played.Count + options.Lookahead Then tooFarAhead.Add(segment.Index)
                             End SyncLock
                             ' Later sentences finish sooner.
                             Await Task.Delay((segments.Count - segment.Index) * 15, token)
                             Interlocked.Decrement(running)
                             Return New Byte() {CByte(segment.Index)}
                         End Function
        Dim play = Function(segment As SentenceSegment, audio As Byte(), token As CancellationToken) As Task
                       Assert.Equal(segment.Index, CInt(audio(0)))
                       SyncLock played
                           played.Add(segment.Index)
                       End SyncLock
                       Return Task.Delay(5, token)
                   End Function
        Dim reports As New List(Of ReadAloudProgress)
        Using pipeline As New SentencePlaybackPipeline(segments, synthesize, play, AddressOf reports.Add, options)
            Dim final = Task.Run(Function() pipeline.RunAsync(CancellationToken.None)).Result
            Assert.Equal(ReadAloudState.Finished, final.State)
            Assert.Equal(ReadAloudState.Finished, pipeline.State)
            Assert.True(pipeline.Elapsed > TimeSpan.Zero)
        End Using
        ' Playback keeps index order despite the reversed completion, and a peak of exactly 2
        ' shows MaxConcurrentSyntheses is both reached and never exceeded.
        Assert.Equal(Enumerable.Range(0, 7), played)
        Assert.Equal(2, mostRunning)
        Assert.Empty(tooFarAhead)
        ' Each sentence gets one Playing report, in order, and a report's SentenceStart is the
        ' segment's offset in the text.
        Assert.Equal(Enumerable.Range(0, 7), reports.Where(Function(r) r.State = ReadAloudState.Playing).Select(Function(r) r.SentenceIndex))
        Assert.Equal(segments(3).Start, reports.First(Function(r) r.SentenceIndex = 3).SentenceStart)
    End Sub

    ''' <summary>A pipeline over three sentences whose synthesis is instant and whose playback lasts until
    ''' the sentence is released (or cancelled); played records each sentence as it starts.</summary>
    Private Shared Function HeldPipeline(played As List(Of Integer), release As SemaphoreSlim, options As SentencePlaybackOptions,
                                         Optional failAt As Integer = -1) As SentencePlaybackPipeline
        Return New SentencePlaybackPipeline(
            Sentences(3),
            Function(segment, token)
                ' Task.FromException makes the failure appear when the pipeline awaits that
                ' sentence's synthesis; the default -1 matches no index, so nothing fails.
                If segment.Index = failAt Then Return Task.FromException(Of Byte())(New InvalidOperationException("speech failed"))
                Return Task.FromResult(New Byte() {1})
            End Function,
            Async Function(segment, audio, token)
                SyncLock played
                    played.Add(segment.Index)
                End SyncLock
                ' Each playback holds until it takes one count from release or its token is
                ' cancelled.
                Await release.WaitAsync(token)
            End Function,
            Nothing, options)
    End Function

    <Fact>
    Public Async Function PipelineStopsTheSentenceBeingPlayed() As Task
        Dim played As New List(Of Integer)
        ' With no counts, the first sentence's playback holds until something ends it.
        Using release As New SemaphoreSlim(0), pipeline = HeldPipeline(played, release, New SentencePlaybackOptions())
            Dim run = Task.Run(Function() pipeline.RunAsync(CancellationToken.None))
            Await WaitForAsync(Function() played.Count = 1)
            ' Stop has to end the held playback: the run finishes within five seconds as Stopped
            ' at sentence 0, and no later sentence starts.
            pipeline.Stop()
            Assert.True(run.Wait(5000))
            Assert.Equal(ReadAloudState.Stopped, run.Result.State)
            Assert.Equal(0, run.Result.SentenceIndex)
        End Using
        Assert.Equal({0}, played)
    End Function

    <Fact>
    Public Sub PipelineReportsTheFailedSynthesisAfterPlayingTheSentencesBeforeIt()
        Dim played As New List(Of Integer)
        ' Ten counts let every playback pass at once; sentence 1's synthesis fails, so only
        ' sentence 0 plays and the final report carries the exception message and index 1.
        Using release As New SemaphoreSlim(10), pipeline = HeldPipeline(played, release, New SentencePlaybackOptions(), failAt:=1)
            Dim final = Task.Run(Function() pipeline.RunAsync(CancellationToken.None)).Result
            Assert.Equal(ReadAloudState.Failed, final.State)
            Assert.Equal("speech failed", final.ErrorMessage)
            Assert.Equal(1, final.SentenceIndex)
        End Using
        Assert.Equal({0}, played)
    End Sub

    <Fact>
    Public Async Function PipelinePausesThroughTheDelegatesAndHoldsTheNextSentenceUntilResumed() As Task
        Dim played As New List(Of Integer), calls As New List(Of String)
        Dim options As New SentencePlaybackOptions With {.PausePlayback = Sub() calls.Add("pause"), .ResumePlayback = Sub() calls.Add("resume")}
        Using release As New SemaphoreSlim(0), pipeline = HeldPipeline(played, release, options)
            Dim run = Task.Run(Function() pipeline.RunAsync(CancellationToken.None))
            Await WaitForAsync(Function() played.Count = 1)
            pipeline.Pause()
            Assert.True(pipeline.IsPaused)
            Assert.Equal(ReadAloudState.Paused, pipeline.State)
            ' Releasing sentence 0 while paused ends its playback, yet 200 ms later sentence 1 has
            ' still not started: the pipeline holds the next sentence until Resume.
            release.Release()
            Thread.Sleep(200)
            Assert.Equal({0}, played)
            pipeline.Resume()
            release.Release(2)
            Assert.Equal(ReadAloudState.Finished, run.Result.State)
        End Using
        Assert.Equal({0, 1, 2}, played)
        Assert.Equal({"pause", "resume"}, calls)
    End Function
End Class

''' <summary>Read aloud as the host starts it: ReadAloudService, the window, the playback service and the stand-in's speech.</summary>
Public Class ReadAloudServiceTests
    ''' <summary>The toggle as the host's button calls it, on the UI thread.</summary>
    Private Shared Function Toggle(context As ISharedContext, text As String) As ReadAloudResult
        Return OnUi(Function() ReadAloudService.ToggleReadAloudAsync(context, text))
    End Function

    Private Shared Function OpenForm(title As String) As Form
        Return Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Text = title)
    End Function

    Private Shared Function LabelTexts(form As Form) As List(Of String)
        ' The labels are read through Invoke, on the thread that owns the form.
        Return DirectCast(form.Invoke(Function() Descendants(Of Label)(form).Select(Function(l) l.Text).ToList()), List(Of String))
    End Function

    <Fact>
    Public Sub ToggleWithoutTextReportsNoText()
        ' Spaces, a line break and a tab count as no text, and no read-aloud becomes active.
        Dim result = Toggle(New HostExample.HostContext(), " " & vbCrLf & vbTab)
        Assert.Equal(ReadAloudStatus.NoText, result.Status)
        Assert.Equal(Loc.Get("ReadAloud_NoText"), result.Message)
        Assert.False(ReadAloudManager.IsActive)
    End Sub

    <Fact>
    Public Async Function ToggleStopsAtTheSignInThatWasClosedUnanswered() As Task
        Await SignOutAsync()
        Dim closer = AnswerDialog(Of LoginForm)(Sub(login) login.Invoke(New Action(AddressOf login.Close)))
        Try
            Dim result = Toggle(New HostExample.HostContext(), "Read this.")
            ' A sign-in closed unanswered ends the toggle as Stopped with the finished message,
            ' not as a failure.
            Assert.Equal(ReadAloudStatus.Stopped, result.Status)
            Assert.Equal(Loc.Get("ReadAloud_StatusFinished"), result.Message)
            Assert.False(ReadAloudManager.IsActive)
            Await closer
        Finally
            ' Clearing the cancelled prompt keeps later interactive sign-ins from returning at
            ' once without a dialog.
            AppSession.ResetAuthPromptCancellation()
        End Try
    End Function

    <Fact>
    Public Async Function ToggleOpensTheWindowWhichShowsTheFailedPlaybackAndASecondToggleStops() As Task
        Assert.True(Await SignInAsync())
        Dim context As New HostExample.HostContext()
        Dim started = Toggle(context, "  First sentence. Second one!  ")
        Assert.Equal(ReadAloudStatus.Started, started.Status)
        Assert.True(ReadAloudManager.IsActive)
        ' Starting sets the context's speech model to speech-1, the one text-to-speech model the
        ' server lists.
        Assert.Equal("speech-1", context.INI_LiteLLMTextToSpeechModel)

        ' The first sentence is synthesized by the stand-in; its playback fails, as no audio device exists here.
        Dim failedPrefix = String.Format(Loc.Get("ReadAloud_ErrorPrefix"), "")
        Await WaitForAsync(Function()
                               Dim window = OpenForm(Loc.Get("ReadAloud_WindowTitle"))
                               Return window IsNot Nothing AndAlso LabelTexts(window).Any(Function(t) t.StartsWith(failedPrefix) AndAlso t.Length > failedPrefix.Length)
                           End Function)
        Assert.Contains(Loc.Get("ReadAloud_StatusFailed"), LabelTexts(OpenForm(Loc.Get("ReadAloud_WindowTitle"))))
        Dim final = TextToSpeechPlaybackService.LastProgress
        Assert.Equal(ReadAloudState.Failed, final.State)
        Assert.Equal(0, final.SentenceIndex)
        Assert.False(String.IsNullOrEmpty(final.ErrorMessage))

        ' A second toggle on the same context stops the active read-aloud even with empty text,
        ' rather than reporting NoText, and the window then closes.
        Dim stopped = Toggle(context, "")
        Assert.Equal(ReadAloudStatus.Stopped, stopped.Status)
        Assert.False(ReadAloudManager.IsActive)
        Await WaitForAsync(Function() OpenForm(Loc.Get("ReadAloud_WindowTitle")) Is Nothing)
    End Function
End Class
