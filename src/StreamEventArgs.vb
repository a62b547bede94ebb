''' <summary>
''' Event data pairing a stream id with its full text, both fixed at construction.
''' </summary>
Public Class StreamEventArgs
    Inherits EventArgs
    Public ReadOnly Property StreamId As String
    Public ReadOnly Property FullText As String

    Public Sub New(streamId As String, fullText As String)
        _StreamId = streamId
        _FullText = fullText
    End Sub
End Class
