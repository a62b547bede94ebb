''' <summary>
''' Checks the audio features end to end: cadence tokens, the ordered transcription pipeline, the
''' recording store, dictation start-up, the transcription service and the transcription pane with
''' its per-window task panes. The recording tests share SaveRecording, and the service and pane
''' tests also use SpeechWav, which makes real speech with espeak-ng. Shared state is swapped for a
''' test and put back in Finally blocks: AppSession.LiteLLMTranscriptionModels,
''' TranscriptionPaneHostOptions.InsertCallback, SharedMethods.TaskPanes and
''' TranscriptionPaneManager.ActiveWindowResolver. Each test deletes the recordings it saves, so
''' GetAll checks look only for their own ids or relative order.
''' </summary>
Public Class DictationCadenceTests
    <Theory>
    <InlineData(DictationCadenceStep.Seconds4)>
    Public Sub AStepSurvivesItsStoredToken(cadenceStep As DictationCadenceStep)
        ' A step turned into its stored token and parsed back must come out as the same step; only
        ' Seconds4 is tried.
        Assert.Equal(cadenceStep, DictationCadencePresets.ParseStep(DictationCadencePresets.ToToken(cadenceStep)))
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("every-9s")>
    Public Sub ABlankOrUnknownTokenFallsBackToTheBalancedStep(token As String)
        Assert.Equal(DictationCadenceStep.Seconds2, DictationCadencePresets.ParseStep(token))
        ' Assert.Same compares references, so this holds only when For gives the one preset
        ' instance for Medium and for Seconds2, the step any blank or unknown token falls back to.
        Assert.Same(DictationCadencePresets.For(DictationCadenceStep.Medium), DictationCadencePresets.For(DictationCadencePresets.ParseStep(token)))
    End Sub
End Class

Public Class OrderedTranscriptionPipelineTests
    <Fact>
    Public Async Function EmitsTextsInSubmissionOrderWhenLaterChunksFinishFirstAndDrains() As Task
        ' releaseFirst keeps chunk 0's job open until the test completes it, while chunks 1 and 2
        ' finish at once; with a limit of 3 all three run together.
        Dim releaseFirst As New TaskCompletionSource(Of String)()
        Dim emitted As New List(Of String)
        ' The first argument is how many jobs may run at once; each job reads the chunk's first
        ' byte as its index.
        Dim pipeline As New OrderedTranscriptionPipeline(3,
            Function(chunk) If(chunk(0) = 0, releaseFirst.Task, Task.FromResult("chunk" & chunk(0))),
            Sub(text) emitted.Add(text))
        For i As Byte = 0 To 2
            pipeline.Submit({i})
        Next
        ' The 200 ms give chunks 1 and 2 time to finish, yet nothing may be emitted while chunk 0,
        ' submitted first, is still pending.
        Await Task.Delay(200)
        Assert.Empty(emitted)
        releaseFirst.SetResult("chunk0")
        ' DrainAsync returns once every submitted chunk is done, so the list can be checked right
        ' away.
        Await pipeline.DrainAsync()
        Assert.Equal({"chunk0", "chunk1", "chunk2"}, emitted)
    End Function

    <Fact>
    Public Async Function AFailedChunkHoldsBackNothingAndNoMoreRunAtOnceThanAllowed() As Task
        ' running counts jobs in progress and most keeps the highest count seen;
        ' Interlocked.Increment returns the new count.
        Dim running = 0, most = 0
        Dim emitted As New List(Of String)
        Dim pipeline As New OrderedTranscriptionPipeline(2,
            Async Function(chunk)
                most = Math.Max(most, Interlocked.Increment(running))
                ' The delay keeps jobs overlapping, so a limit higher than 2 would show up in
                ' most.
                Await Task.Delay(50)
                Interlocked.Decrement(running)
                ' Chunk 1 fails after running has been decremented, so the count stays right.
                If chunk(0) = 1 Then Throw New InvalidOperationException("upload failed")
                Return "chunk" & chunk(0)
            End Function,
            Sub(text) emitted.Add(text))
        For i As Byte = 0 To 4
            pipeline.Submit({i})
        Next
        Await pipeline.DrainAsync()
        ' The failed chunk 1 is dropped, while chunks 2 to 4 are still emitted and in submission
        ' order.
        Assert.Equal({"chunk0", "chunk2", "chunk3", "chunk4"}, emitted)
        ' Five chunks with a limit of 2: exactly 2 shows that jobs did overlap and that no more
        ' than two ran at once.
        Assert.Equal(2, most)
    End Function
End Class

Public Class AudioRecordingRepositoryTests
    ''' <summary>A saved recording of the given age (minutes before now) with a small WAV beside it.</summary>
    Friend Shared Function SaveRecording(minutesAgo As Integer, Optional wav As Byte() = Nothing) As AudioRecording
        ' The age is set through CreatedAtUtc, which is what the newest-first order in GetAll is
        ' checked against.
        Dim rec As New AudioRecording With {.Id = AudioRecordingRepository.NewId(), .CreatedAtUtc = DateTime.UtcNow.AddMinutes(-minutesAgo), .DurationMs = 1500}
        ' The folder must exist before the WAV is written into it.
        AudioRecordingRepository.EnsureFolder()
        rec.FilePath = AudioRecordingRepository.GetWavPath(rec.Id)
        ' Without a given WAV, New Byte(63) {} writes 64 zero bytes, because a VB array bound is
        ' the upper index.
        File.WriteAllBytes(rec.FilePath, If(wav, New Byte(63) {}))
        AudioRecordingRepository.Save(rec)
        Return rec
    End Function

    <Fact>
    Public Sub SavesListsNewestFirstRenamesAndDeletes()
        Dim older = SaveRecording(30)
        Dim newer = SaveRecording(5)
        Dim ids = AudioRecordingRepository.GetAll().Select(Function(r) r.Id).ToList()
        ' Other recordings may be present, so only the relative order is checked: the 5-minute-old
        ' one ahead of the 30-minute-old one.
        Assert.True(ids.IndexOf(newer.Id) >= 0 AndAlso ids.IndexOf(newer.Id) < ids.IndexOf(older.Id))

        AudioRecordingRepository.Rename(older.Id, "Team meeting")
        Assert.Equal("Team meeting", AudioRecordingRepository.GetById(older.Id).DisplayTitle)

        AudioRecordingRepository.Delete(older.Id)
        Assert.Null(AudioRecordingRepository.GetById(older.Id))
        ' Delete removes the WAV file as well as the record.
        Assert.False(File.Exists(older.FilePath))
        Assert.DoesNotContain(AudioRecordingRepository.GetAll(), Function(r) r.Id = older.Id)
        ' Cleanup, so later tests do not see this recording.
        AudioRecordingRepository.Delete(newer.Id)
    End Sub

    <Fact>
    Public Sub ARecordWhoseAudioIsGoneIsNotListed()
        Dim rec = SaveRecording(1)
        ' Only the audio file goes; the record stays, and GetAll must still leave it out.
        File.Delete(rec.FilePath)
        Assert.DoesNotContain(AudioRecordingRepository.GetAll(), Function(r) r.Id = rec.Id)
        AudioRecordingRepository.Delete(rec.Id)
    End Sub
End Class

Public Class DictationTests
    <Theory>
    <InlineData(False, "Transcription_ErrSelectModel")>
    <InlineData(True, "Transcription_ErrNoMic")>
    Public Sub WithoutAModelOrAMicrophoneDictationShowsWhyAndStartsNothing(hasModel As Boolean, messageKey As String)
        Dim saved = AppSession.LiteLLMTranscriptionModels
        ' False gives an empty model list and expects the select-model message; True gives one
        ' model, so the test expects the microphone check to be what stops dictation.
        AppSession.LiteLLMTranscriptionModels = If(hasModel, New List(Of String) From {"transcribe-1"}, New List(Of String))
        Try
            Dim inserted As New List(Of String)
            ' The answer is set up before Start, so the box Start shows is caught; its Result is
            ' the text that is compared below.
            Dim message = AnswerMessageBox()
            OnUi(Sub() DictationManager.Start(New HostExample.HostContext(), AddressOf inserted.Add))
            Assert.Equal(Loc.Get("Dictation_DialogTitle") & ": " & Loc.Get(messageKey), message.Result)
            ' No DictationOverlay form may be open, so nothing was started.
            Assert.Empty(Application.OpenForms.OfType(Of DictationOverlay)())
        Finally
            AppSession.LiteLLMTranscriptionModels = saved
        End Try
    End Sub
End Class

Public Class AudioTranscriptionTests
    ''' <summary>Speech made by espeak-ng (a 22.05 kHz WAV, which the stand-in converts).</summary>
    Friend Shared Function SpeechWav(text As String) As Byte()
        Dim wavPath = Path.GetTempFileName()
        Try
            ' espeak-ng must be on the PATH; -w writes the WAV to the temp file, and the quotes
            ' keep the path and the text as single arguments.
            Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("espeak-ng", $"-w ""{wavPath}"" ""{text}""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
            Return File.ReadAllBytes(wavPath)
        Finally
            ' The temp file is deleted even when reading it fails.
            File.Delete(wavPath)
        End Try
    End Function

    <Fact>
    Public Async Function ARecordingIsTranscribedAndKeepsItsTextAndSegments() As Task
        Assert.True(Await SignInAsync())
        Dim rec = AudioRecordingRepositoryTests.SaveRecording(0, SpeechWav("hello world. open the window please."))
        ' On a machine whose culture writes a decimal comma, the times are read all the same.
        Dim culture = Globalization.CultureInfo.CurrentCulture
        ' de-DE writes a decimal comma; the default thread culture is set too, because async work
        ' may continue on other threads, and it is reset to Nothing afterwards.
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Globalization.CultureInfo.DefaultThreadCurrentCulture = Globalization.CultureInfo.CurrentCulture
        Dim result As TranscriptionResult
        Try
            result = Await AudioTranscriptionService.TranscribeWithSegmentsAsync(rec, New HostExample.HostContext With {.INI_LiteLLMTranscriptionModel = "transcribe-1"})
        Finally
            Globalization.CultureInfo.CurrentCulture = culture
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
        End Try
        Assert.False(String.IsNullOrWhiteSpace(result.Text))
        Assert.NotEmpty(result.Segments)
        Assert.True(result.DurationSec > 0)
        ' A time read with the wrong decimal separator would typically break the duration or the
        ' order of a segment's start and end.
        Assert.True(result.Segments(0).EndSec > result.Segments(0).StartSec)
        Dim stored = AudioRecordingRepository.GetById(rec.Id)
        ' The service stores the text and the segments on the record, so reading it back gives the
        ' same text and the same segment texts.
        Assert.Equal(result.Text, stored.Transcription)
        Assert.Equal(result.Segments.Select(Function(s) s.Text), stored.Segments.Select(Function(s) s.Text))
        AudioRecordingRepository.Delete(rec.Id)
    End Function

    <Fact>
    Public Async Function WithoutAModelItFailsAndLeavesTheRecordingFreeForTheNextAttempt() As Task
        Dim saved = AppSession.LiteLLMTranscriptionModels
        ' With no models, TranscribeAsync must throw InvalidOperationException.
        AppSession.LiteLLMTranscriptionModels = New List(Of String)
        Dim rec = AudioRecordingRepositoryTests.SaveRecording(0)
        Try
            ' The second attempt must fail in the same way as the first, so the failed first
            ' attempt leaves nothing behind that changes how the recording is handled.
            For attempt = 1 To 2
                Await Assert.ThrowsAsync(Of InvalidOperationException)(Function() AudioTranscriptionService.TranscribeAsync(rec, New HostExample.HostContext()))
            Next
        Finally
            AppSession.LiteLLMTranscriptionModels = saved
            AudioRecordingRepository.Delete(rec.Id)
        End Try
    End Function
End Class

Public Class TranscriptionPaneTests
    Private Shared Function ButtonOf(pane As Control, key As String) As Button
        ' First throws when no button shows the localized text of that key.
        Return Descendants(Of Button)(pane).First(Function(b) b.Text = Loc.Get(key))
    End Function

    ''' <summary>Runs the test on the UI thread with a pane of its own in a shown window.</summary>
    Private Shared Sub WithPane(test As Func(Of TranscriptionPaneControl, Task))
        OnUi(Async Function()
                 ' The form is shown so the pane gets handles and a layout; Using disposes both
                 ' after the test, even when it fails.
                 Using host As New Form With {.ClientSize = New Drawing.Size(420, 650)}, pane As New TranscriptionPaneControl(New HostExample.HostContext()) With {.Dock = DockStyle.Fill}
                     host.Controls.Add(pane)
                     host.Show()
                     Await test(pane)
                 End Using
             End Function)
    End Sub

    <Fact>
    Public Async Function TheSelectedRecordingIsTranscribedShownWithItsTimesAndInserted() As Task
        Assert.True(Await SignInAsync())
        Dim rec = AudioRecordingRepositoryTests.SaveRecording(0, AudioTranscriptionTests.SpeechWav("hello world"))
        Dim inserted As String = Nothing
        ' The callback catches inserted text instead of the host; it is reset in Finally.
        TranscriptionPaneHostOptions.InsertCallback = Sub(text) inserted = text
        Try
            WithPane(Async Function(pane)
                         Await pane.RefreshModelsAsync()
                         ' The first ComboBox holds the transcription models loaded by
                         ' RefreshModelsAsync.
                         Assert.Contains("transcribe-1", Descendants(Of ComboBox)(pane)(0).Items.Cast(Of String)())
                         ButtonOf(pane, "Mode_Transcribe").PerformClick()
                         ' The second ListBox holds segments and the first holds recordings;
                         ' transcription runs asynchronously, so the test waits for rows.
                         Dim segments = Descendants(Of ListBox)(pane)(1)
                         Await WaitForAsync(Function() segments.Items.Count > 0)
                         Dim stored = AudioRecordingRepository.GetById(rec.Id)
                         ' A row shows the start timestamp, a spaced en dash, the end timestamp,
                         ' three spaces and the segment text.
                         Assert.Equal($"{stored.Segments(0).StartTimestamp} – {stored.Segments(0).EndTimestamp}   {stored.Segments(0).Text}", segments.Items(0))
                         ButtonOf(pane, "Transcription_Insert").PerformClick()
                         ' Insert passes the stored full transcription to the callback.
                         Assert.Equal(stored.Transcription, inserted)
                     End Function)
        Finally
            TranscriptionPaneHostOptions.InsertCallback = Nothing
            AudioRecordingRepository.Delete(rec.Id)
        End Try
    End Function

    <Fact>
    Public Sub ARecordingSavedWhileThePaneIsOpenIsListed()
        WithPane(Async Function(pane)
                     Dim recordings = Descendants(Of ListBox)(pane)(0)
                     Dim rec = AudioRecordingRepositoryTests.SaveRecording(0)
                     Try
                         ' The recording is saved after the pane opened, so the pane must pick it
                         ' up without any user action; the test polls until it appears.
                         Await WaitForAsync(Function() recordings.Items.Cast(Of AudioRecording)().Any(Function(r) r.Id = rec.Id))
                     Finally
                         AudioRecordingRepository.Delete(rec.Id)
                     End Try
                 End Function)
    End Sub

    <Fact>
    Public Async Function TheNoModelsNoticeGoesOnceThereAreModels() As Task
        ' Signed out, the model list is empty and the pane shows the no-models notice; after
        ' sign-in and a refresh, no label may show it any more.
        Await SignOutAsync()
        Dim noModels = Loc.Get("Transcription_StatusNoModels")
        WithPane(Async Function(pane)
                     Await pane.RefreshModelsAsync()
                     Assert.Contains(Descendants(Of Label)(pane), Function(label) label.Text = noModels)
                     Assert.True(Await SignInAsync())
                     Await pane.RefreshModelsAsync()
                     Assert.DoesNotContain(Descendants(Of Label)(pane), Function(label) label.Text = noModels)
                 End Function)
    End Function

    <Fact>
    Public Sub TheSelectedRecordingIsRenamedAndDeletedAfterConfirmation()
        Dim rec = AudioRecordingRepositoryTests.SaveRecording(0)
        WithPane(Async Function(pane)
                     Dim recordings = Descendants(Of ListBox)(pane)(0)
                     ' The recording just saved is expected to be selected when the pane opens.
                     Assert.Equal(rec.Id, DirectCast(recordings.SelectedItem, AudioRecording).Id)
                     ' The first single-line TextBox is where the new title is typed.
                     Descendants(Of TextBox)(pane).First(Function(box) Not box.Multiline).Text = "Interview"
                     ButtonOf(pane, "Audio_Rename").PerformClick()
                     Assert.Equal("Interview", AudioRecordingRepository.GetById(rec.Id).Title)
                     ' The answer is set up before the click, because the confirmation box shows
                     ' during it; the checks that follow show the answer lets the deletion go
                     ' ahead.
                     Dim confirmation = AnswerMessageBox()
                     ButtonOf(pane, "Audio_Delete").PerformClick()
                     Assert.EndsWith(Loc.Get("Audio_DeleteConfirm"), Await confirmation)
                     Assert.Null(AudioRecordingRepository.GetById(rec.Id))
                     ' The deleted recording must also leave the pane's list.
                     Assert.DoesNotContain(recordings.Items.Cast(Of AudioRecording)(), Function(r) r.Id = rec.Id)
                 End Function)
    End Sub

    <Fact>
    Public Sub ThePaneIsToggledPerWindowInsideThatWindow()
        OnUi(Sub()
                 Using first As New Form(), second As New Form()
                     Dim previous = SharedMethods.TaskPanes
                     ' The panes collection is placed on first and restored in Finally; active
                     ' picks which window the resolver reports to Toggle.
                     SharedMethods.TaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(first)
                     Dim active As Form = first
                     TranscriptionPaneManager.ActiveWindowResolver = Function() active
                     Dim context As New HostExample.HostContext()
                     Try
                         TranscriptionPaneManager.Toggle(context)
                         Dim firstPane = TranscriptionPaneManager.Control
                         ' The first Toggle puts a pane inside the active window, first.
                         Assert.Same(first, firstPane.FindForm())
                         active = second
                         TranscriptionPaneManager.Toggle(context)
                         ' With second active, Toggle gives second its own pane, and Control now
                         ' refers to it.
                         Assert.Same(second, TranscriptionPaneManager.Control.FindForm())
                         TranscriptionPaneManager.Toggle(context)
                         Assert.True(TranscriptionPaneManager.IsVisible)
                         active = first
                         TranscriptionPaneManager.Toggle(context)
                         Assert.False(TranscriptionPaneManager.IsVisible)
                         TranscriptionPaneManager.Toggle(context)
                         ' Showing first's pane again reuses the same control rather than making a
                         ' new one.
                         Assert.Same(firstPane, TranscriptionPaneManager.Control)
                         ' Each window holds exactly one pane control after all the toggling.
                         Assert.Single(Descendants(Of TranscriptionPaneControl)(first))
                         Assert.Single(Descendants(Of TranscriptionPaneControl)(second))
                     Finally
                         ' Both panes are removed and the resolver reset so later tests start
                         ' without these windows' panes.
                         TranscriptionPaneManager.RemovePaneFor(first)
                         TranscriptionPaneManager.RemovePaneFor(second)
                         TranscriptionPaneManager.ActiveWindowResolver = Nothing
                         SharedMethods.TaskPanes = previous
                     End Try
                 End Using
             End Sub)
    End Sub
End Class
