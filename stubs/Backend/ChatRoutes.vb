' Stand-in for the Copilot API's chat sessions, the general-chat stream and the download of files a
' chat answer generated. Sessions and their messages are kept in the store. No LLM can be had, so the
' streamed answer is the user's message sent back as tokens (an answer to a question card: the chosen
' labels and the own text). Lines of the message that start with "#" stand for what the model and its
' tools would decide, and are not echoed:
'   #ask Question? | Option A | Option B   ask a question card and park the turn
'   #source Name                           cite a source
'   #file name.txt                         generate a file (its content: the echoed answer)
'   #cut  /  #cancel  /  #error Reason     end after half the answer: partial card, cancelled, error
Imports System.Text.RegularExpressions

Public Class ChatRoutes
    Implements IRouteGroup

    Private Const FileRoute As String = "/api/client/copilot/files/{0}/download"

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("POST", "/api/client/copilot/chat-sessions", True, AddressOf CreateSession)
        routes.Add("GET", "/api/client/copilot/chat-sessions/{id}/messages", True, AddressOf ListMessages)
        routes.Add("POST", "/api/client/copilot/chat-sessions/{id}/messages", True, AddressOf SaveMessage)
        routes.Add("POST", "/api/client/copilot/chat-sessions/{id}/stream", True, AddressOf Stream)
        routes.Add("GET", "/api/client/copilot/files/{id}/download", True, AddressOf Download)
    End Sub

    Private Sub CreateSession(ctx As RequestContext)
        Dim body = ctx.BodyJson()
        Dim id = Store.NextId()
        Dim session As New JObject From {
            {"id", id}, {"user_id", ctx.User("id")}, {"flow_id", body("flow_id")},
            {"partition_id", "partition-" & id}, {"title", body("title")},
            {"created_at", DateTime.UtcNow.ToString("o")}, {"messages", New JArray()}}
        SyncLock Store.Gate
            Store.Collection("chat_sessions").Add(session)
        End SyncLock
        ctx.Json(200, New JObject(session.Properties().Where(Function(p) p.Name <> "messages")))
    End Sub

    ''' <summary>The user's session of the route's id, or Nothing after answering 404.</summary>
    Private Shared Function SessionOf(ctx As RequestContext) As JObject
        Dim session = Store.Collection("chat_sessions").OfType(Of JObject)().FirstOrDefault(
            Function(s) s.Value(Of String)("id") = ctx.Params("id") AndAlso s.Value(Of String)("user_id") = ctx.User.Value(Of String)("id"))
        If session Is Nothing Then ctx.Json(404, New JObject From {{"detail", "Unknown chat session: " & ctx.Params("id")}})
        Return session
    End Function

    Private Sub ListMessages(ctx As RequestContext)
        Dim session = SessionOf(ctx)
        If session Is Nothing Then Return
        SyncLock Store.Gate
            ctx.Json(200, New JObject From {{"items", session("messages").DeepClone()}})
        End SyncLock
    End Sub

    ''' <summary>Stores a message: the one of that id takes the text, else it is added.</summary>
    Private Sub SaveMessage(ctx As RequestContext)
        Dim session = SessionOf(ctx)
        If session Is Nothing Then Return
        Dim body = ctx.BodyJson()
        Dim id = body.Value(Of String)("id")
        ctx.Json(200, Upsert(session, If(String.IsNullOrEmpty(id), Store.NextId().ToString(), id), body.Value(Of String)("sender"), body.Value(Of String)("text")))
    End Sub

    Private Shared Function Upsert(session As JObject, id As String, sender As String, text As String) As JObject
        SyncLock Store.Gate
            Dim messages = DirectCast(session("messages"), JArray)
            Dim message = messages.OfType(Of JObject)().FirstOrDefault(Function(m) m.Value(Of String)("id") = id)
            If message Is Nothing Then
                message = New JObject From {{"id", id}, {"created_at", DateTime.UtcNow.ToString("o")}}
                messages.Add(message)
            End If
            message("sender") = sender
            message("text") = text
            Return CType(message.DeepClone(), JObject)
        End SyncLock
    End Function

    Private Sub Stream(ctx As RequestContext)
        Dim session = SessionOf(ctx)
        If session Is Nothing Then Return
        Dim body = ctx.BodyJson()
        Dim message = If(body.Value(Of String)("message"), "")
        Upsert(session, Store.NextId().ToString(), "User", message)

        Dim lines = message.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Dim directives = lines.Where(Function(l) l.StartsWith("#")).Select(Function(l) l.Trim()).ToList()
        Dim answer = String.Join(vbLf, lines.Where(Function(l) Not l.StartsWith("#"))).Trim()
        Dim answers = TryCast(body("answers"), JArray)
        If answers IsNot Nothing Then answer = AnswerText(session, answers)
        Dim rowId = Store.NextId().ToString()
        Dim directive = Function(name As String) directives.FirstOrDefault(Function(d) d = "#" & name OrElse d.StartsWith("#" & name & " "))
        Dim argument = Function(name As String) directive(name)?.Substring(name.Length + 1).Trim()

        ctx.BeginEventStream()
        Dim tokens = Regex.Split(answer, "(?<=\s)").Where(Function(t) t <> "").ToList()
        Dim ending = {"cut", "cancel", "error"}.FirstOrDefault(Function(n) directive(n) IsNot Nothing)
        Dim sent = If(ending Is Nothing, tokens.Count, tokens.Count \ 2)
        For Each token In tokens.Take(sent)
            ctx.SendEvent(New JObject From {{"event", "token"}, {"data", New JObject From {{"chunk", token}, {"id", rowId}}}})
            Threading.Thread.Sleep(5)
        Next
        Dim partialText = String.Concat(tokens.Take(sent))
        Select Case ending
            Case "cut"
                ctx.SendEvent(New JObject From {{"event", "add_message"}, {"data", New JObject From {
                    {"sender", "Machine"}, {"text", partialText}, {"id", rowId}, {"properties", New JObject From {{"state", "partial"}}}}}})
            Case "cancel"
                ctx.SendEvent(New JObject From {{"event", "cancelled"}, {"data", New JObject From {{"partial", True}, {"turn_id", rowId}}}})
            Case "error"
                ctx.SendEvent(New JObject From {{"event", "error"}, {"data", New JObject From {{"code", "stand_in_error"}, {"message", argument("error")}}}})
            Case Else
                Dim card As New JObject From {{"id", rowId}, {"text", answer}}
                Dim ask = argument("ask")
                If ask IsNot Nothing Then
                    Dim parts = ask.Split("|"c).Select(Function(p) p.Trim()).ToList()
                    Dim question As New JObject From {{"id", "q1"}, {"text", parts(0)}, {"allow_multiple", False}, {"allow_other", True},
                        {"options", New JArray(parts.Skip(1).Select(Function(p, i) New JObject From {{"id", "o" & (i + 1)}, {"label", p}}))}}
                    SyncLock Store.Gate
                        session("pending_question") = question
                    End SyncLock
                    ctx.SendEvent(New JObject From {{"event", "question"}, {"data", New JObject From {{"questions", New JArray(question)}}}})
                    card("status") = "awaiting_input"
                End If
                If directive("source") IsNot Nothing Then
                    card("sources") = New JArray(New JObject From {{"id", "s" & rowId}, {"name", argument("source")}, {"source_type", "document"}})
                End If
                If directive("file") IsNot Nothing Then
                    Dim fileId = "f" & Store.NextId()
                    SyncLock Store.Gate
                        Store.Collection("chat_files").Add(New JObject From {
                            {"id", fileId}, {"user_id", ctx.User("id")}, {"filename", argument("file")}, {"content", answer}})
                    End SyncLock
                    ctx.SendEvent(New JObject From {{"event", "file"}, {"data", New JObject From {
                        {"file_id", fileId}, {"filename", argument("file")}, {"content_type", "text/plain"},
                        {"byte_size", Encoding.UTF8.GetByteCount(answer)}, {"download_url", String.Format(FileRoute, fileId)}}}})
                End If
                Upsert(session, rowId, "Machine", answer)
                ctx.SendEvent(New JObject From {{"event", "end"}, {"data", New JObject From {{"result", New JObject From {
                    {"outputs", New JArray(New JObject From {{"outputs", New JArray(New JObject From {
                        {"results", New JObject From {{"message", New JObject From {{"data", card}}}}}})}})}}}}}})
        End Select
        Dim done = Encoding.UTF8.GetBytes("data: [DONE]" & vbLf & vbLf)
        ctx.Http.Response.OutputStream.Write(done, 0, done.Length)
    End Sub

    ''' <summary>The answer to the parked question: per answer, the chosen options' labels and the own text.</summary>
    Private Shared Function AnswerText(session As JObject, answers As JArray) As String
        Dim options = If(TryCast(session("pending_question")?("options"), JArray), New JArray()).OfType(Of JObject)().ToList()
        Return String.Join(vbLf, answers.OfType(Of JObject)().Select(Function(a)
            Dim parts = If(TryCast(a("selected_option_ids"), JArray), New JArray()).Values(Of String)().
                Select(Function(id) If(options.FirstOrDefault(Function(o) o.Value(Of String)("id") = id)?.Value(Of String)("label"), id)).ToList()
            If Not String.IsNullOrWhiteSpace(a.Value(Of String)("other_text")) Then parts.Add(a.Value(Of String)("other_text").Trim())
            Return String.Join(", ", parts)
        End Function))
    End Function

    Private Sub Download(ctx As RequestContext)
        Dim file = Store.Collection("chat_files").OfType(Of JObject)().FirstOrDefault(
            Function(f) f.Value(Of String)("id") = ctx.Params("id") AndAlso f.Value(Of String)("user_id") = ctx.User.Value(Of String)("id"))
        If file Is Nothing Then
            ctx.Json(404, New JObject From {{"detail", "Unknown file: " & ctx.Params("id")}})
            Return
        End If
        ctx.Bytes(200, "text/plain", Encoding.UTF8.GetBytes(file.Value(Of String)("content")))
    End Sub
End Class
