''' <summary>
''' Two event-argument types each carry one read-only string, set once in the constructor: text in
''' one, an error message in the other.
''' </summary>
Public Class ChatMicTextEventArgs
    Inherits EventArgs
    Public ReadOnly Property Text As String
    Public Sub New(ByVal text As String)
        Me.Text = text
    End Sub
End Class

Public Class ChatMicErrorEventArgs
    Inherits EventArgs
    Public ReadOnly Property Message As String
    Public Sub New(ByVal message As String)
        Me.Message = message
    End Sub
End Class
