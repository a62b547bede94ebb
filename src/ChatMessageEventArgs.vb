''' <summary>
''' Event data pairing a role with content text, both fixed at construction.
''' </summary>
Public Class ChatMessageEventArgs
    Inherits EventArgs

    Public ReadOnly Property Role As String
    Public ReadOnly Property Content As String

    Public Sub New(role As String, content As String)
        _Role = role
        _Content = content
    End Sub
End Class
