Imports Newtonsoft.Json.Linq

''' <summary>
''' One chat conversation, shared by every pane of the same context and window (see
''' <see cref="SessionRegistry"/>): the transcript, the selected model, the inclusion options, the
''' backend chat session, and the sending and streaming of a turn. Panes are views of it and follow
''' it through its events.
''' </summary>
Public Class ChatSession
    Public Event MessageAppended As EventHandler(Of ChatMessageEventArgs)
    Public Event HistoryCleared As EventHandler
    Public Event ModelChanged As EventHandler
    Public Event OptionsChanged As EventHandler
    Public Event StreamStarted As EventHandler(Of StreamEventArgs)
    Public Event StreamChunk As EventHandler(Of StreamEventArgs)
    Public Event StreamEnded As EventHandler(Of StreamEventArgs)

    Public Const UserRole As String = "user"
    Public Const AssistantRole As String = "assistant"

    Private ReadOnly _messages As New List(Of ChatMessageEventArgs)()
    Private _selectedModelId As String = AppSession.SelectedModel
    ' The options start from the user's stored permissions; the three inclusions start off.
    Private _includeSelection As Boolean
    Private _includeDocument As Boolean
    Private _includeOtherDocs As Boolean
    Private _mailboxAccess As Boolean = ContextPermissions.GetAllowOutlookRead()
    Private _permitCommands As Boolean = ContextPermissions.GetPermitCommands()
    Private _convertMarkdown As Boolean = True

    ''' <summary>The backend chat session, created with the first turn; Nothing before.</summary>
    Public ReadOnly Property SessionId As Integer?
    ''' <summary>The backend session's partition (for the runtime of a model); Nothing before the first turn.</summary>
    Public ReadOnly Property PartitionId As String

    ''' <summary>A copy of the transcript, oldest first. User entries hold the message as sent (with
    ''' any context envelope).</summary>
    Public ReadOnly Property Messages As IReadOnlyList(Of ChatMessageEventArgs)
        Get
            SyncLock _messages
                Return _messages.ToArray()
            End SyncLock
        End Get
    End Property

    Public Property SelectedModelId As String
        Get
            Return _selectedModelId
        End Get
        Set(value As String)
            If String.Equals(_selectedModelId, value, StringComparison.Ordinal) Then Return
            _selectedModelId = value
            RaiseEvent ModelChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property IncludeSelection As Boolean
        Get
            Return _includeSelection
        End Get
        Set(value As Boolean)
            SetOption(_includeSelection, value)
        End Set
    End Property

    Public Property IncludeDocument As Boolean
        Get
            Return _includeDocument
        End Get
        Set(value As Boolean)
            SetOption(_includeDocument, value)
        End Set
    End Property

    Public Property IncludeOtherDocs As Boolean
        Get
            Return _includeOtherDocs
        End Get
        Set(value As Boolean)
            SetOption(_includeOtherDocs, value)
        End Set
    End Property

    Public Property MailboxAccess As Boolean
        Get
            Return _mailboxAccess
        End Get
        Set(value As Boolean)
            SetOption(_mailboxAccess, value)
        End Set
    End Property

    Public Property PermitCommands As Boolean
        Get
            Return _permitCommands
        End Get
        Set(value As Boolean)
            SetOption(_permitCommands, value)
        End Set
    End Property

    Public Property ConvertMarkdown As Boolean
        Get
            Return _convertMarkdown
        End Get
        Set(value As Boolean)
            SetOption(_convertMarkdown, value)
        End Set
    End Property

    Private Sub SetOption(ByRef field As Boolean, value As Boolean)
        If field = value Then Return
        field = value
        RaiseEvent OptionsChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub AppendUserMessage(text As String)
        Append(UserRole, text)
    End Sub

    Public Sub AppendAssistantMessage(text As String)
        Append(AssistantRole, text)
    End Sub

    Private Sub Append(role As String, text As String)
        Dim entry As New ChatMessageEventArgs(role, text)
        SyncLock _messages
            _messages.Add(entry)
        End SyncLock
        RaiseEvent MessageAppended(Me, entry)
    End Sub

    ''' <summary>Starts a new conversation: empty transcript, and a new backend session with the next turn.</summary>
    Public Sub ClearHistory()
        SyncLock _messages
            _messages.Clear()
        End SyncLock
        _SessionId = Nothing
        _PartitionId = Nothing
        RaiseEvent HistoryCleared(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Stores the answer as shown in the backend session. With the row id of the backend's own
    ''' message, that row takes this text; without one, the answer is added as a new message only
    ''' when <paramref name="forceManualPersistence"/> says the backend did not store it.
    ''' </summary>
    Public Async Function PersistAssistantMessageAsync(rowId As String, text As String, forceManualPersistence As Boolean) As Task
        If SessionId Is Nothing Then Return
        If String.IsNullOrEmpty(rowId) AndAlso Not forceManualPersistence Then Return
        Await AppSession.CopilotApi.SaveChatMessageAsync(SessionId.Value, rowId, "Machine", text)
    End Function

    ''' <summary>
    ''' Sends one turn (<paramref name="body"/>: the message and the turn's options; the model is
    ''' added here) and reads its stream. The chunks are raised as StreamChunk with the text so far.
    ''' Never throws: a transport error becomes the reader's Failure, a stream that closed before its
    ''' end marker marks it Interrupted, and a cancelled turn returns what had arrived.
    ''' </summary>
    Public Async Function SendTurnAsync(body As JObject, title As String, cancellationToken As CancellationToken) As Task(Of ChatStreamReader)
        Dim streamId = Guid.NewGuid().ToString("N")
        Dim reader As ChatStreamReader = Nothing
        reader = New ChatStreamReader(Sub(chunk) RaiseEvent StreamChunk(Me, New StreamEventArgs(streamId, reader.Text)))
        RaiseEvent StreamStarted(Me, New StreamEventArgs(streamId, ""))
        Try
            If SessionId Is Nothing Then
                Dim created = Await AppSession.CopilotApi.CreateChatSessionAsync(AppSession.GeneralChatFlow?.FlowId, title, cancellationToken)
                _SessionId = created.Id
                _PartitionId = created.PartitionId
            End If
            body("model") = SelectedModelId
            If Not Await AppSession.GeneralChatStream.StreamAsync(SessionId.Value, body, AddressOf reader.ReadLine, cancellationToken) Then
                reader.Interrupted = True
            End If
        Catch ex As Exception When cancellationToken.IsCancellationRequested
            ' Stopped by the user (the closed stream may fail any way): the caller sees the
            ' cancelled token and keeps what arrived.
        Catch ex As Exception
            If reader.Failure Is Nothing Then reader.Failure = New ChatStreamFailure With {.Code = ex.GetType().Name, .Message = ex.Message}
        Finally
            RaiseEvent StreamEnded(Me, New StreamEventArgs(streamId, reader.Text))
        End Try
        Return reader
    End Function
End Class
