Imports Newtonsoft.Json

''' <summary>Persisted workspace/chat session.</summary>
Public Class ChatSessionDto
    ''' <summary>
    ''' Nullable so that a key missing from the JSON stays Nothing instead of becoming 0.
    ''' </summary>
    <JsonProperty("id")> Public Property Id As Integer?
    <JsonProperty("user_id")> Public Property UserId As Integer?
    <JsonProperty("flow_id")> Public Property FlowId As String
    <JsonProperty("partition_id")> Public Property PartitionId As String
    <JsonProperty("title")> Public Property Title As String
    <JsonProperty("copilot_folder_id")> Public Property CopilotFolderId As Integer?
    <JsonProperty("linked_document_uri")> Public Property LinkedDocumentUri As String
    <JsonProperty("linked_document_label")> Public Property LinkedDocumentLabel As String
    <JsonProperty("position")> Public Property Position As Integer?
    <JsonProperty("created_at")> Public Property CreatedAt As Date?
End Class

''' <summary>Document linked to a session, by URI and label.</summary>
Public Class LinkedDocumentInfo
    Public Property Uri As String
    Public Property Label As String

    ''' <summary>True when either the URI or the label is set.</summary>
    Public ReadOnly Property HasValue As Boolean
        Get
            ' Whitespace-only values count as unset, so a link with only a blank URI and a
            ' blank label has no value.
            Return Not String.IsNullOrWhiteSpace(Uri) OrElse Not String.IsNullOrWhiteSpace(Label)
        End Get
    End Property
End Class

''' <summary>Chat-session folder. Children are not serialized.</summary>
Public Class ChatFolderDto
    <JsonProperty("id")> Public Property Id As Integer
    <JsonProperty("name")> Public Property Name As String
    <JsonProperty("position")> Public Property Position As Integer
    ''' <summary>
    ''' Never read from or written to JSON. It starts as an empty list, so callers can add
    ''' sessions without a null check.
    ''' </summary>
    <JsonIgnore> Public Property Children As New List(Of ChatSessionDto)
End Class

''' <summary>Uploaded file attached to a workspace.</summary>
Public Class CopilotFileDto
    <JsonProperty("file_id")> Public Property FileId As String
    <JsonProperty("filename")> Public Property Filename As String
    <JsonProperty("content_type")> Public Property ContentType As String
    <JsonProperty("byte_size")> Public Property ByteSize As Long?
    <JsonProperty("session_id")> Public Property SessionId As String
    <JsonProperty("preview_url")> Public Property PreviewUrl As String
    <JsonProperty("download_url")> Public Property DownloadUrl As String

    ''' <summary>Returns true when the file is an image — either by
    ''' declared content type or by filename extension.</summary>
    Public ReadOnly Property IsImage As Boolean
        Get
            ' The content type check ignores case. A null content type falls through to the
            ' extension check.
            If (ContentType IsNot Nothing) AndAlso ContentType.ToLowerInvariant().StartsWith("image/") Then Return True
            Dim n = If(Filename, "")
            Dim i = n.LastIndexOf("."c)
            ' No dot, or a dot as the last character (for example "photo."), gives False.
            ' "scan.JPG" gives "jpg" and True, and ".png" also counts as an image.
            If i < 0 OrElse i >= n.Length - 1 Then Return False
            Dim ext = n.Substring(i + 1).ToLowerInvariant()
            Return ext = "png" OrElse ext = "jpg" OrElse ext = "jpeg" OrElse ext = "gif" _
                OrElse ext = "webp" OrElse ext = "bmp"
        End Get
    End Property
End Class

''' <summary>Paged list of sessions, with the folder id and its
''' child folders.</summary>
Public Class GetSessionsResponseDto
    ''' <summary>
    ''' Nothing when the response has no "items" key.
    ''' </summary>
    <JsonProperty("items")> Public Property Items As List(Of ChatSessionDto)
    <JsonProperty("total")> Public Property Total As Integer?
    <JsonProperty("page")> Public Property Page As Integer?
    <JsonProperty("size")> Public Property Size As Integer?
    <JsonProperty("pages")> Public Property Pages As Integer?
    <JsonProperty("folder_id")> Public Property FolderId As Integer?
    <JsonProperty("child_folders")> Public Property ChildFolders As List(Of ChatFolderDto)
End Class

''' <summary>Envelope wrapping a general chat flow.</summary>
Public Class GeneralChatResponseDto
    <JsonProperty("data")> Public Property Data As GeneralChatFlowDto
End Class
