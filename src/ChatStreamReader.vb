Imports Newtonsoft.Json.Linq

''' <summary>
''' Holds state across the lines of one reply, so each reply needs its own instance; nothing is ever
''' cleared.
''' </summary>
Public NotInheritable Class ChatStreamReader
    Private ReadOnly _onChunkReceived As Action(Of String)

    Private ReadOnly _streamed As New System.Text.StringBuilder()
    Private ReadOnly _sources As New List(Of ChatStreamSource)()
    Private ReadOnly _sourceKeys As New HashSet(Of String)(StringComparer.Ordinal)
    Private ReadOnly _files As New List(Of ChatStreamFile)()
    Private ReadOnly _filesById As New Dictionary(Of String, ChatStreamFile)(StringComparer.Ordinal)
    Private ReadOnly _unhandled As New List(Of String)()
    Private ReadOnly _unhandledSeen As New HashSet(Of String)(StringComparer.Ordinal)
    Private ReadOnly _park As New ChatTurnParkState()

    Public Sub New(Optional ByVal onChunkReceived As Action(Of String) = Nothing)
        _onChunkReceived = onChunkReceived
    End Sub

    Public Property RowId As String
    Public Property CanonicalText As String
    Public ReadOnly Property Text As String
        Get
            ' The full text from add_message or end wins over the streamed chunks. An empty
            ' canonical text falls back to them.
            If Not String.IsNullOrEmpty(CanonicalText) Then Return CanonicalText
            Return _streamed.ToString()
        End Get
    End Property
    Public Property Interrupted As Boolean
    Public Property CancelledByBackend As Boolean
    Public Property CancelledPartial As Boolean
    Public Property Failure As ChatStreamFailure

    Public ReadOnly Property AwaitingInput As Boolean
        Get
            Return _park.IsParked
        End Get
    End Property
    Public ReadOnly Property Question As ChatQuestionCard
        Get
            Return _park.Card
        End Get
    End Property
    Public ReadOnly Property Sources As IReadOnlyList(Of ChatStreamSource)
        Get
            Return _sources
        End Get
    End Property
    Public ReadOnly Property Files As IReadOnlyList(Of ChatStreamFile)
        Get
            Return _files
        End Get
    End Property
    Public ReadOnly Property UnhandledEvents As IReadOnlyList(Of String)
        Get
            Return _unhandled
        End Get
    End Property
    Public Property MalformedLines As Integer
    Public ReadOnly Property HasOutput As Boolean
        Get
            ' Sources and the Interrupted flag alone do not count as output.
            Return _streamed.Length > 0 OrElse Not String.IsNullOrEmpty(CanonicalText) OrElse
                   _park.IsParked OrElse Failure IsNot Nothing OrElse CancelledByBackend OrElse
                   _files.Count > 0
        End Get
    End Property


    Public Function ReadLine(ByVal line As String) As Boolean
        If String.IsNullOrWhiteSpace(line) Then Return True
        Dim payload = line
        ' Strips the six-character "data: " prefix. A line without it is parsed as-is.
        If payload.StartsWith("data: ", StringComparison.Ordinal) Then payload = payload.Substring(6)
        ' This is the only False return, and it tells the caller to stop reading. Every other
        ' line, even a bad one, returns True.
        If payload = "[DONE]" Then Return False
        Dim obj As JObject
        Try
            obj = JObject.Parse(payload)
        Catch
            ' Unparsable JSON is counted and skipped rather than ending the read.
            MalformedLines += 1
            Return True
        End Try
        Dim eventName = obj("event")?.ToString()
        Dim data = TryCast(obj("data"), JObject)

        'question is matched before the flat-data dispatch, whether or not it carries a data object.
        If String.Equals(eventName, "question", StringComparison.Ordinal) Then
            ' This is passed even when data is Nothing.
            _park.ObserveQuestionEvent(data)
            Return True
        End If
        'an event with no {data} object is not a payload that can be acted on - an event this
        'reader does not recognise, or a known one whose body arrived without its data object.
        If data Is Nothing Then
            ReportUnreadable(eventName)
            Return True
        End If
        'reference material and attachments may arrive on any event and repeat, so they are
        'harvested from every event that carries them.
        HarvestSources(data)
        HarvestFiles(data)
        Select Case eventName
            Case "token"
                Dim chunk = data("chunk")?.ToString()
                ' An empty chunk changes nothing and does not reach the callback.
                If String.IsNullOrEmpty(chunk) Then Return True
                _streamed.Append(chunk)
                TakeId(data("id"))
                ' The callback runs after the append, so Text already includes this chunk.
                If _onChunkReceived IsNot Nothing Then _onChunkReceived(chunk)
            Case "add_message"
                'only a card sent by the machine updates the text and the id.
                If Not String.Equals(data("sender")?.ToString(), "Machine", StringComparison.Ordinal) Then Return True
                Dim messageText = data("text")?.ToString()
                ' An empty text leaves any earlier canonical text in place.
                If Not String.IsNullOrEmpty(messageText) Then CanonicalText = messageText
                TakeId(data("id"))
                'a card in the partial state marks the turn as interrupted.
                If String.Equals(TryCast(data("properties"), JObject)?("state")?.ToString(), "partial", StringComparison.Ordinal) Then
                    Interrupted = True
                End If
            Case "sources"
                'already harvested above.
            Case "file"
                TakeFile(data)
            Case "error"
                ' The first error wins, and later ones are dropped.
                If Failure Is Nothing Then
                    Failure = New ChatStreamFailure() With {
                        .Code = If(data("code")?.ToString(), ""),
                        .Message = If(data("message")?.ToString(), "")}
                End If
            Case "cancelled"
                CancelledByBackend = True
                ' A missing partial flag reads as False.
                CancelledPartial = If(data("partial")?.Value(Of Boolean?)().GetValueOrDefault(), False)
                TakeId(data("turn_id"))
            Case "end"
                ReadEnd(data)
            Case Else
                ReportUndispatched(eventName)
        End Select
        Return True
    End Function

    Private Sub ReadEnd(ByVal data As JObject)
        ' Missing anywhere along this path, or a card that is not an object (null, a string, an
        ' array), means the end event contributes nothing.
        Dim card = TryCast(data.SelectToken("result.outputs[0].outputs[0].results.message.data"), JObject)
        If card Is Nothing Then Return
        TakeId(card("id"))
        Dim fullText = card("text")?.ToString()
        If Not String.IsNullOrEmpty(fullText) Then CanonicalText = fullText
        HarvestSources(card)
        HarvestFiles(card)
        _park.ObserveEndMessage(card)
    End Sub

    Private Sub TakeId(ByVal token As JToken)
        Dim value As String = If(token IsNot Nothing, token.ToString(), Nothing)
        ' The last non-empty id wins. An empty or missing id never clears an earlier one.
        If Not String.IsNullOrEmpty(value) Then RowId = value
    End Sub

    Private Sub HarvestSources(ByVal data As JObject)
        If data Is Nothing Then Return
        Dim items = TryCast(data("sources"), JArray)
        If items Is Nothing Then Return
        For Each item In items
            Dim source = TryCast(item, JObject)
            If source Is Nothing Then Continue For
            Dim id As String = If(source("id")?.ToString(), "").Trim()
            Dim name As String = If(source("name")?.ToString(), "").Trim()
            ' An entry with neither id nor name is dropped, but one of them alone is enough.
            If id.Length = 0 AndAlso name.Length = 0 Then Continue For
            Dim sourceType As String = If(source("source_type")?.ToString(), "").Trim()
            ' Dedup key of type, id and name. For example, type "doc", id "42" and name "Guide"
            ' give "doc:42:Guide". open_url is not part of the key, so a repeat keeps the first
            ' URL.
            Dim key As String = sourceType & ":" & id & ":" & name
            If _sourceKeys.Add(key) Then
                _sources.Add(New ChatStreamSource() With {
                    .Id = id, .Name = name, .SourceType = sourceType,
                    .OpenUrl = If(source("open_url")?.ToString(), "")})
            End If
        Next
    End Sub

    '-- attachments: TakeFile reads a file descriptor, whether the data of a `file` event or an
    '-- entry of a `files` array. The display id (file_id, falling back to id) keys a distinct
    '-- attachment; a repeated reference only completes a field an earlier one left empty. -----

    Private Sub HarvestFiles(ByVal data As JObject)
        If data Is Nothing Then Return
        Dim items = TryCast(data("files"), JArray)
        If items Is Nothing Then Return
        For Each item In items
            TakeFile(TryCast(item, JObject))
        Next
    End Sub

    Private Sub TakeFile(ByVal descriptor As JObject)
        If descriptor Is Nothing Then Return
        Dim id As String = If(descriptor("file_id")?.ToString(), "").Trim()
        ' file_id takes precedence, and id is used only when file_id is missing or blank.
        If id.Length = 0 Then id = If(descriptor("id")?.ToString(), "").Trim()
        ' A descriptor with no usable id is ignored entirely.
        If id.Length = 0 Then Return
        Dim file As ChatStreamFile = Nothing
        If Not _filesById.TryGetValue(id, file) Then
            file = New ChatStreamFile() With {.Id = id, .FileName = "", .ContentType = "", .DownloadUrl = ""}
            _filesById.Add(id, file)
            _files.Add(file)
        End If
        Dim fileName As String = If(descriptor("filename")?.ToString(), "").Trim()
        If fileName.Length = 0 Then fileName = If(descriptor("name")?.ToString(), "").Trim()
        ' The first non-empty name sticks. filename is preferred over name within one descriptor.
        If fileName.Length > 0 AndAlso String.IsNullOrEmpty(file.FileName) Then file.FileName = fileName
        Dim contentType As String = If(descriptor("content_type")?.ToString(), "").Trim()
        If contentType.Length > 0 AndAlso String.IsNullOrEmpty(file.ContentType) Then file.ContentType = contentType
        Dim downloadUrl As String = If(descriptor("download_url")?.ToString(), "").Trim()
        If downloadUrl.Length > 0 AndAlso String.IsNullOrEmpty(file.DownloadUrl) Then file.DownloadUrl = downloadUrl
        ' The size is set once. byte_size is preferred, and size is read only when byte_size gives
        ' nothing positive.
        If file.ByteSize <= 0 Then
            Dim size = ReadSize(descriptor("byte_size"))
            If size <= 0 Then size = ReadSize(descriptor("size"))
            If size > 0 Then file.ByteSize = size
        End If
    End Sub

    Private Shared Function ReadSize(ByVal token As JToken) As Long
        If token Is Nothing Then Return 0
        Try
            ' A value that cannot convert throws and is caught. Zero and negative sizes count as
            ' absent, giving 0.
            Dim value As Long? = token.Value(Of Long?)()
            If value.HasValue AndAlso value.Value > 0 Then Return value.Value
        Catch
        End Try
        Return 0
    End Function

    '-- events this reader does not act on. A name listed in ChatStreamEvents.Silent is
    '-- classified silent here; any other name is remembered as unhandled. ---------------------

    Private Sub ReportUndispatched(ByVal eventName As String)
        ' A blank name is never recorded.
        If String.IsNullOrWhiteSpace(eventName) Then Return
        Dim name = eventName.Trim()
        If ChatStreamEvents.Silent.Contains(name) Then Return
        Remember(name)
    End Sub

    Private Sub ReportUnreadable(ByVal eventName As String)
        If ChatStreamEvents.ShouldReport(eventName) Then Remember(eventName.Trim())
    End Sub

    Private Sub Remember(ByVal name As String)
        ' Keeps first-seen order, with each name listed once.
        If _unhandledSeen.Add(name) Then _unhandled.Add(name)
    End Sub

    '-- Comma-separated DescribeUnhandled of every unhandled event, or empty when none were seen. --

    Public Function DescribeUnhandledEvents() As String
        If _unhandled.Count = 0 Then Return ""
        Return String.Join(", ", _unhandled.Select(New Func(Of String, String)(AddressOf ChatStreamEvents.DescribeUnhandled)))
    End Function

End Class
