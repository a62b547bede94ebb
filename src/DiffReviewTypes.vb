''' <summary>The parsed review: its hunks in order, and the blocks of text they stand in.</summary>
Public Class DiffReviewModel
    Public ReadOnly Property Hunks As New List(Of DiffHunk)
    Public ReadOnly Property Blocks As New List(Of DiffBlock)
End Class

''' <summary>What <see cref="DiffReviewMarkup.Build"/> writes.</summary>
Public Enum DiffReviewOutput
    FinalText
    TrackedChanges
End Enum

Public Enum AudioRecorderState
    Idle
    Recording
    Paused
    Finalizing
End Enum
