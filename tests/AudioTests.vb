Public Class DictationCadenceTests
    <Theory>
    <InlineData(DictationCadenceStep.Seconds1)>
    <InlineData(DictationCadenceStep.Seconds2)>
    <InlineData(DictationCadenceStep.Seconds4)>
    Public Sub AStepSurvivesItsStoredToken(cadenceStep As DictationCadenceStep)
        Assert.Equal(cadenceStep, DictationCadencePresets.ParseStep(DictationCadencePresets.ToToken(cadenceStep)))
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("")>
    <InlineData("every-9s")>
    Public Sub ABlankOrUnknownTokenFallsBackToTheBalancedStep(token As String)
        Assert.Equal(DictationCadenceStep.Seconds2, DictationCadencePresets.ParseStep(token))
        Assert.Same(DictationCadencePresets.For(DictationCadenceStep.Medium), DictationCadencePresets.For(DictationCadencePresets.ParseStep(token)))
    End Sub
End Class

Public Class OrderedTranscriptionPipelineTests
    <Fact>
    Public Async Function EmitsTextsInSubmissionOrderWhenLaterChunksFinishFirstAndDrains() As Task
        Dim releaseFirst As New TaskCompletionSource(Of String)()
        Dim emitted As New List(Of String)
        Dim pipeline As New OrderedTranscriptionPipeline(3,
            Function(chunk) If(chunk(0) = 0, releaseFirst.Task, Task.FromResult("chunk" & chunk(0))),
            Sub(text) emitted.Add(text))
        For i As Byte = 0 To 2
            pipeline.Submit({i})
        Next
        Await Task.Delay(200)
        Assert.Empty(emitted)
        releaseFirst.SetResult("chunk0")
        Await pipeline.DrainAsync()
        Assert.Equal({"chunk0", "chunk1", "chunk2"}, emitted)
    End Function

    <Fact>
    Public Async Function AFailedChunkHoldsBackNothingAndNoMoreRunAtOnceThanAllowed() As Task
        Dim running = 0, most = 0
        Dim emitted As New List(Of String)
        Dim pipeline As New OrderedTranscriptionPipeline(2,
            Async Function(chunk)
                most = Math.Max(most, Interlocked.Increment(running))
                Await Task.Delay(50)
                Interlocked.Decrement(running)
                If chunk(0) = 1 Then Throw New InvalidOperationException("upload failed")
                Return "chunk" & chunk(0)
            End Function,
            Sub(text) emitted.Add(text))
        For i As Byte = 0 To 4
            pipeline.Submit({i})
        Next
        Await pipeline.DrainAsync()
        Assert.Equal({"chunk0", "chunk2", "chunk3", "chunk4"}, emitted)
        Assert.Equal(2, most)
    End Function
End Class

Public Class AudioRecordingRepositoryTests
    ''' <summary>A saved recording of the given age (minutes before now) with a small WAV beside it.</summary>
    Friend Shared Function SaveRecording(minutesAgo As Integer, Optional wav As Byte() = Nothing) As AudioRecording
        Dim rec As New AudioRecording With {.Id = AudioRecordingRepository.NewId(), .CreatedAtUtc = DateTime.UtcNow.AddMinutes(-minutesAgo), .DurationMs = 1500}
        AudioRecordingRepository.EnsureFolder()
        rec.FilePath = AudioRecordingRepository.GetWavPath(rec.Id)
        File.WriteAllBytes(rec.FilePath, If(wav, New Byte(63) {}))
        AudioRecordingRepository.Save(rec)
        Return rec
    End Function

    <Fact>
    Public Sub SavesListsNewestFirstRenamesAndDeletes()
        Dim older = SaveRecording(30)
        Dim newer = SaveRecording(5)
        Dim ids = AudioRecordingRepository.GetAll().Select(Function(r) r.Id).ToList()
        Assert.True(ids.IndexOf(newer.Id) >= 0 AndAlso ids.IndexOf(newer.Id) < ids.IndexOf(older.Id))

        AudioRecordingRepository.Rename(older.Id, "Team meeting")
        Assert.Equal("Team meeting", AudioRecordingRepository.GetById(older.Id).DisplayTitle)

        AudioRecordingRepository.Delete(older.Id)
        Assert.Null(AudioRecordingRepository.GetById(older.Id))
        Assert.False(File.Exists(older.FilePath))
        Assert.DoesNotContain(AudioRecordingRepository.GetAll(), Function(r) r.Id = older.Id)
        AudioRecordingRepository.Delete(newer.Id)
    End Sub

    <Fact>
    Public Sub ARecordWhoseAudioIsGoneIsNotListed()
        Dim rec = SaveRecording(1)
        File.Delete(rec.FilePath)
        Assert.DoesNotContain(AudioRecordingRepository.GetAll(), Function(r) r.Id = rec.Id)
        AudioRecordingRepository.Delete(rec.Id)
    End Sub
End Class
