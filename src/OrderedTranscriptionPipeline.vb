''' <summary>
''' Transcribes submitted audio chunks, up to a fixed number at once, and hands their texts on in
''' the order the chunks were submitted, whatever order the uploads finish in. A failed chunk gives
''' no text and does not hold back the ones after it.
''' </summary>
Public Class OrderedTranscriptionPipeline
    Private ReadOnly _gate As New Object()
    Private ReadOnly _slots As SemaphoreSlim
    Private ReadOnly _transcribe As Func(Of Byte(), Task(Of String))
    Private ReadOnly _emit As Action(Of String)
    Private ReadOnly _finished As New Dictionary(Of Integer, String)()
    Private ReadOnly _running As New List(Of Task)()
    Private _nextSubmitted As Integer
    Private _nextEmitted As Integer

    Public Sub New(maxConcurrent As Integer, transcribe As Func(Of Byte(), Task(Of String)), emit As Action(Of String))
        _slots = New SemaphoreSlim(maxConcurrent, maxConcurrent)
        _transcribe = transcribe
        _emit = emit
    End Sub

    Public Sub Submit(payload As Byte())
        SyncLock _gate
            Dim sequence = _nextSubmitted
            _nextSubmitted += 1
            _running.Add(Task.Run(Function() TranscribeInTurnAsync(sequence, payload)))
        End SyncLock
    End Sub

    ''' <summary>Completes once every chunk submitted so far has been transcribed and handed on.</summary>
    Public Function DrainAsync() As Task
        SyncLock _gate
            Return Task.WhenAll(_running.ToArray())
        End SyncLock
    End Function

    Private Async Function TranscribeInTurnAsync(sequence As Integer, payload As Byte()) As Task
        Dim text As String = Nothing
        Await _slots.WaitAsync().ConfigureAwait(False)
        Try
            text = Await _transcribe(payload).ConfigureAwait(False)
        Catch
        Finally
            _slots.Release()
        End Try

        ' Texts wait here until every earlier chunk has been handed on.
        SyncLock _gate
            _finished(sequence) = text
            While _finished.ContainsKey(_nextEmitted)
                Dim ready = _finished(_nextEmitted)
                _finished.Remove(_nextEmitted)
                _nextEmitted += 1
                Try
                    If Not String.IsNullOrEmpty(ready) Then _emit(ready)
                Catch
                End Try
            End While
        End SyncLock
    End Function
End Class
