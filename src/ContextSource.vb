''' <summary>A document the chat could take as context. The chat pane only declares fields of it.</summary>
Public Class ContextSource
End Class
