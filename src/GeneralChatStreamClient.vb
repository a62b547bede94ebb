''' <summary>
''' Sends a general-chat turn and streams the answer (filled in with the chat pane).
''' </summary>
Public Class GeneralChatStreamClient
End Class
