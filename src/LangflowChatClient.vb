''' <summary>
''' The legacy Langflow chat client. AppSession keeps one; no member of it is called any more.
''' </summary>
Public Class LangflowChatClient
End Class
