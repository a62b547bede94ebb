''' <summary>
''' What <see cref="ReadAloudManager.Start"/> did with a request.
''' </summary>
Public Enum ReadAloudStartOutcome
    Started
    AlreadyRunning
    NoText
    NoModel
    Failed
End Enum

''' <summary>
''' What <see cref="ReadAloudService.ToggleReadAloudAsync"/> reports to its caller.
''' </summary>
Public Enum ReadAloudStatus
    Started
    Stopped
    NoText
    NoModel
    [Error]
End Enum

Public Class ReadAloudResult
    Public Property Status As ReadAloudStatus
    Public Property Message As String
End Class

''' <summary>
''' Handed in by the host to mark, in its document, the sentence being read: start and length are
''' those of its <see cref="SentenceSegment"/> in the text given to the read-aloud window. Called on
''' the UI thread; Clear when the reading ends.
''' </summary>
Public Interface IReadAloudMarker
    Sub Mark(start As Integer, length As Integer)
    Sub Clear()
End Interface

''' <summary>
''' State of a read-aloud run. Synthesizing is the wait for the audio of the next sentence.
''' </summary>
Public Enum ReadAloudState
    Idle
    Synthesizing
    Playing
    Paused
    Finished
    Stopped
    Failed
End Enum

''' <summary>
''' One report of a read-aloud run: its state, the sentence concerned (index -1 for none) with its
''' text and offsets, the elapsed playing time, and the error of a failed run.
''' </summary>
Public Class ReadAloudProgress
    Public Sub New(state As ReadAloudState, sentenceIndex As Integer, sentenceCount As Integer,
                   sentenceText As String, sentenceStart As Integer, sentenceLength As Integer,
                   elapsed As TimeSpan, errorMessage As String)
        Me.State = state
        Me.SentenceIndex = sentenceIndex
        Me.SentenceCount = sentenceCount
        Me.SentenceText = If(sentenceText, "")
        Me.SentenceStart = sentenceStart
        Me.SentenceLength = sentenceLength
        Me.Elapsed = elapsed
        Me.ErrorMessage = errorMessage
    End Sub

    Public ReadOnly Property State As ReadAloudState
    Public ReadOnly Property SentenceIndex As Integer
    Public ReadOnly Property SentenceCount As Integer
    Public ReadOnly Property SentenceText As String
    Public ReadOnly Property SentenceStart As Integer
    Public ReadOnly Property SentenceLength As Integer
    Public ReadOnly Property Elapsed As TimeSpan
    Public ReadOnly Property ErrorMessage As String
End Class
