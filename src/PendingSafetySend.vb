''' <summary>A send held back for a safety confirmation. The chat pane only declares a field of it.</summary>
Public Class PendingSafetySend
End Class
