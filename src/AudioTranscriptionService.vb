' Transcribes an audio recording through LiteLLMTranscriptionClient, or returns the record's
' stored transcript when it already has text and at least one segment. A shared lock and a set of
' in-progress recording ids stop two overlapping calls for the same id from both reaching the
' client; the later call gets Nothing. The model comes from the context setting, falling back to
' the first AppSession model. Fresh results are stamped onto the record and saved through
' AudioRecordingRepository, and save failures are ignored.
Imports SharedContext

''' <summary>
''' Backend-agnostic audio transcription service. Routes all work
''' through LiteLLMTranscriptionClient.
''' </summary>
Public Module AudioTranscriptionService

    ''' <summary>
    ''' Lock object that guards every read and write of _inProgress.
    ''' </summary>
    Private ReadOnly _gate As New Object()
    Private ReadOnly _inProgress As New HashSet(Of String)()

    ''' <summary>
    ''' Errors while reading the context setting are swallowed so the AppSession list is still
    ''' tried; Nothing from here makes the caller throw InvalidOperationException.
    ''' </summary>
    Private Function ResolveModel(context As ISharedContext) As String
        Try
            If context IsNot Nothing Then
                Dim m = context.INI_LiteLLMTranscriptionModel
                If Not String.IsNullOrWhiteSpace(m) Then Return m
            End If
        Catch
        End Try
        If AppSession.LiteLLMTranscriptionModels IsNot Nothing AndAlso
           AppSession.LiteLLMTranscriptionModels.Count > 0 Then
            Return AppSession.LiteLLMTranscriptionModels(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Transcribe a recording via LiteLLM. Returns the transcript
    ''' text on success. Stamps rec.Language and rec.Transcription on
    ''' the record as a side-effect.
    ''' </summary>
    Public Async Function TranscribeAsync(rec As AudioRecording, context As ISharedContext) As Task(Of String)
        Dim result = Await TranscribeWithSegmentsAsync(rec, context)
        ' Nothing arises from a null record or a call skipped because the same id is already in
        ' progress, and both become an empty string.
        If result Is Nothing Then Return ""
        Return If(result.Text, "")
    End Function

    ''' <summary>
    ''' Transcribe via LiteLLM and preserve the segment timeline.
    ''' </summary>
    Public Async Function TranscribeWithSegmentsAsync(rec As AudioRecording, context As ISharedContext) As Task(Of TranscriptionResult)
        If rec Is Nothing Then Return Nothing

        ' Both text and segments are required, so a record with text but no segments is sent for
        ' transcription again; DurationMs 2500 gives DurationSec 2.5.
        If Not String.IsNullOrEmpty(rec.Transcription) AndAlso rec.Segments IsNot Nothing AndAlso rec.Segments.Count > 0 Then
            Return New TranscriptionResult With {
                .Text = rec.Transcription,
                .Segments = New List(Of TranscriptionSegment)(rec.Segments),
                .Language = If(rec.Language, ""),
                .DurationSec = If(rec.DurationMs > 0, rec.DurationMs / 1000.0, 0.0)
            }
        End If

        Dim recId = rec.Id
        SyncLock _gate
            ' A duplicate request returns at once instead of waiting for the running one.
            If _inProgress.Contains(recId) Then Return Nothing
            _inProgress.Add(recId)
        End SyncLock

        ' The Finally below removes the id even when the model check or the client throws, so the
        ' id never stays blocked.
        Try
            Dim model = ResolveModel(context)
            If String.IsNullOrWhiteSpace(model) Then
                Throw New InvalidOperationException("No LiteLLM transcription model is configured.")
            End If

            Dim result = Await LiteLLMTranscriptionClient.TranscribeWithSegmentsAsync(
                rec.FilePath, model, "")

            ' A null client result is stored as empty text and no segments, which does not satisfy
            ' the stored-transcript check on a later call.
            If result Is Nothing Then result = New TranscriptionResult()
            Try
                rec.Transcription = If(result.Text, "")
                rec.Segments = If(result.Segments, New List(Of TranscriptionSegment)())
                rec.Language = If(result.Language, "")
                AudioRecordingRepository.Save(rec)
            Catch
            End Try
            Return result
        Finally
            SyncLock _gate
                _inProgress.Remove(recId)
            End SyncLock
        End Try
    End Function

End Module
