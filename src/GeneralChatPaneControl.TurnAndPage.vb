Imports Markdig
Imports Newtonsoft.Json.Linq

''' <summary>
''' The chat pane's turn (send, stream, and its end by the reader's outcome), the page's actions,
''' and the views of the session that the page is sent.
''' </summary>
Partial Public Class GeneralChatPaneControl

    ' ── The turn ───────────────────────────────────────────────

    Private Function OnSend(text As String, attachments As Object()) As Task
        ' A send while a turn is in flight is dropped, not queued, because _isSending is still
        ' true.
        If String.IsNullOrWhiteSpace(text) OrElse _isSending Then Return Task.CompletedTask
        ' While the assistant waits for an answer, what the user types is that answer.
        Dim answers As List(Of ChatQuestionAnswer) = Nothing
        ' _awaitingAnswer is set by FinishTurnAsync when a turn parks on a question. The typed
        ' text becomes the free answer to the card's first question, and the QuestionId is Nothing
        ' when no card arrived.
        If _awaitingAnswer Then
            answers = New List(Of ChatQuestionAnswer) From {
                New ChatQuestionAnswer With {.QuestionId = _pendingQuestionCard?.Questions.FirstOrDefault()?.Id, .OtherText = text}}
        End If
        ' Attachments sent by the page win; otherwise the pending attachments are used, and
        ' RunTurnAsync clears them.
        Return RunTurnAsync(text, answers, If(attachments, _pendingUserAttachments))
    End Function

    Private Async Function RunTurnAsync(text As String, answers As List(Of ChatQuestionAnswer), attachments As Object()) As Task
        ' The guard is repeated here because AnswerQuestion enters directly without passing
        ' OnSend. When authentication yields False, the turn ends without touching any state.
        If _isSending OrElse Not Await AppSession.EnsureAuthenticatedAsync(True) Then Return
        ' These flags are reset before the first await after this point, so page messages that
        ' arrive during the stream see a turn in flight and no parked question.
        _isSending = True
        _awaitingAnswer = False
        _pendingQuestionCard = Nothing
        _pendingUserAttachments = Nothing
        ' Each turn gets a new token source. The page's "stop" cancels it through _sendCts, and
        ' the Finally block disposes it and sets it to Nothing, so a later stop does nothing.
        _sendCts = New CancellationTokenSource()
        Dim cancellationToken = _sendCts.Token
        ' The page's "sending" true is always matched by the false in Finally, whatever the
        ' outcome of the turn.
        PostJson(New With {.type = "sending", .value = True})
        PushAttachedChips()
        Try
            ' With no prefix builder, a Nothing delegate is handed to InvokeHostCallback instead
            ' of a call to the builder.
            Dim prefix = InvokeHostCallback(Of String)(If(_BuildContextPrefix Is Nothing, Nothing, Function() _BuildContextPrefix(text)))
            ' The transcript stores the whole envelope. MessageView strips it again with
            ' ExtractUserText, so the page shows only what the user typed.
            Dim message = ChatContextEnvelope.Wrap(prefix, text)
            _session.AppendUserMessage(message)
            ' edit_commands names the lowercased app kind only when commands are permitted, and is
            ' null otherwise.
            Dim body As New JObject From {
                {"message", message},
                {"flow_id", AppSession.GeneralChatFlow?.FlowId},
                {"options", JObject.FromObject(BuildOptionsObject())},
                {"edit_commands", If(_permitCommands, GetAppKindForCommands().ToString().ToLowerInvariant(), Nothing)}}
            ' Answers go out with snake_case field names: question_id, selected_option_ids and
            ' other_text.
            If answers IsNot Nothing Then
                body("answers") = JArray.FromObject(answers.Select(Function(a) New With {
                    .question_id = a.QuestionId, .selected_option_ids = a.SelectedOptionIds, .other_text = a.OtherText}))
            End If
            If attachments IsNot Nothing Then body("attachments") = JArray.FromObject(attachments)
            ' SendTurnAsync receives both the JSON body and the plain typed text, separately from
            ' the enveloped message.
            Dim reader = Await _session.SendTurnAsync(body, text, cancellationToken)
            Await FinishTurnAsync(reader, cancellationToken)
        Finally
            ' This reset runs on success, on cancellation and on an exception, so a failed turn
            ' never leaves the composer locked.
            _isSending = False
            _sendCts.Dispose()
            _sendCts = Nothing
            PostJson(New With {.type = "sending", .value = False})
        End Try
    End Function

    ''' <summary>Ends a turn by the reader's outcome: the unfinished answer with its notice, the parked
    ''' turn with its question, or the answer with its files and sources, then its edit commands.</summary>
    Private Async Function FinishTurnAsync(reader As ChatStreamReader, cancellationToken As CancellationToken) As Task
        ' Stream events the reader did not handle are logged first, whatever the outcome of the
        ' turn.
        LogUnhandledStreamEvents(reader.DescribeUnhandledEvents())
        ' A parked turn keeps its preamble as an ordinary answer. It then waits for the next send
        ' or question-answer, which starts a new RunTurnAsync carrying the answers.
        If reader.AwaitingInput Then
            Await AppendPreambleAsync(reader.Text, reader.RowId, False)
            _awaitingAnswer = True
            _pendingQuestionCard = reader.Question
            ' Without a card the user only gets a notice. _awaitingAnswer is still True, so the
            ' next typed text goes out as an answer with no QuestionId.
            If reader.Question Is Nothing Then
                PostHostNotice(Loc.Get("Chat_Question_Unavailable"))
            Else
                PostJson(New With {.type = "question", .card = reader.Question})
            End If
            Return
        End If

        ' The answer is the streamed text plus the non-empty blocks appended below.
        Dim answer = reader.Text
        ' Files are saved (or, after a stop, reported as not downloaded); their outcomes and the
        ' sources follow the answer.
        Dim filesBlock = Await SaveGeneratedFilesAsync(reader.Files, cancellationToken)
        ' Each non-empty block goes after a blank line, with trailing whitespace trimmed first.
        ' For example, "Hi  " with a files block F and a sources block S becomes "Hi", blank line,
        ' F, blank line, S.
        For Each block In {filesBlock, ChatStreamSource.FormatList(reader.Sources, Loc.Get("Chat_SourcesHeading"))}
            If block <> "" Then answer = If(answer, "").TrimEnd() & vbLf & vbLf & block
        Next

        Dim notice As String = Nothing
        ' The notices are chosen by precedence: a stop (local or by the backend) wins over a
        ' reported failure, which wins over an interruption or an empty stream.
        If cancellationToken.IsCancellationRequested OrElse reader.CancelledByBackend Then
            notice = Loc.Get("Chat_GenerationStopped")
        ElseIf reader.Failure IsNot Nothing Then
            TraceSidebar("stream failed", reader.Failure.LogDetail)
            notice = If(String.IsNullOrWhiteSpace(reader.Failure.Message), Loc.Get("Chat_StreamFailedUnknown"),
                        String.Format(Loc.Get("Chat_StreamFailed"), reader.Failure.Message.Trim()))
        ElseIf reader.Interrupted OrElse Not reader.HasOutput Then
            notice = Loc.Get("Chat_StreamInterrupted")
        End If
        ' An unfinished turn forces manual persistence and never runs edit commands.
        If notice IsNot Nothing Then
            ' The backend may not have stored an answer it did not finish.
            Await AppendUnfinishedTurnAsync(answer, notice, reader.RowId, True)
            Return
        End If

        Await AppendPreambleAsync(answer, reader.RowId, False)
        ' Commands are parsed from reader.Text, not from the answer with its file and source
        ' lists, so those lists can never add commands. They run only after a normal finish.
        If _permitCommands AndAlso LLMEditCommands.Parse(reader.Text).Count > 0 Then RunEditCommands(reader.Text)
    End Function

    ''' <summary>Hands the answer's commands to the host, after the user's approval of a preview when
    ''' the permissions ask for it and the host can build one.</summary>
    Private Sub RunEditCommands(response As String)
        ' With approval required, the response waits in _pendingEditResponse until the page
        ' answers. A newer preview replaces an older pending one, and when there is no preview or
        ' it is empty, the commands run at once.
        If ContextPermissions.GetRequireEditApproval() Then
            Dim preview = InvokeHostCallback(Of EditPreviewBundle)(If(_BuildEditPreview Is Nothing, Nothing, Function() _BuildEditPreview(response)))
            If preview IsNot Nothing AndAlso preview.HasItems Then
                _pendingEditResponse = response
                PostJson(New With {.type = "edit-preview", .items = preview.Items})
                Return
            End If
        End If
        ' A missing executor is passed as a Nothing action instead of a call.
        InvokeHostCallback(If(_ExecuteCommands Is Nothing, Nothing, New Action(Sub() _ExecuteCommands(response))))
    End Sub

    ' ── The page's actions ─────────────────────────────────────

    Protected Overrides Sub OnPageMessage(message As JObject)
        ' The page's message type picks the action; any type not listed is ignored.
        Select Case message.Value(Of String)("type")
            Case "send"
                ' OnSend's task is not awaited, so this handler returns while the turn streams.
                OnSend(message.Value(Of String)("text"), message("attachments")?.ToObject(Of Object())())
            Case "stop"
                _sendCts?.Cancel()
            Case "model"
                SwitchModel(message.Value(Of String)("id"))
            Case "option"
                SetOptionFromPage(message.Value(Of String)("name"), message.Value(Of Boolean)("value"))
            Case "question-answer"
                AnswerQuestion(TryCast(message("answers"), JArray))
            Case "edit-preview-answer"
                ' The pending response is taken and cleared before the check, so a repeated answer
                ' to the same preview finds Nothing and does nothing.
                Dim response = _pendingEditResponse
                _pendingEditResponse = Nothing
                If response Is Nothing Then Return
                If message.Value(Of Boolean)("accept") Then
                    InvokeHostCallback(If(_ExecuteCommands Is Nothing, Nothing, New Action(Sub() _ExecuteCommands(response))))
                    PostHostNotice(Loc.Get("Chat_EditPreview_Applied"))
                Else
                    PostHostNotice(Loc.Get("Chat_EditPreview_Rejected"))
                End If
            Case "mic"
                ' Not awaited: the mic reports its outcome through its events.
                _mic.ToggleAsync()
            Case "record.start" : _recordingBridge.HandleStart()
            Case "record.pause" : _recordingBridge.HandlePause()
            Case "record.resume" : _recordingBridge.HandleResume()
            Case "record.stop" : _recordingBridge.HandleStop()
            Case "record.cancel" : _recordingBridge.HandleCancel()
            Case "dock"
                CopilotPaneManager.ToggleFloating(Me)
            Case "detach"
                CopilotPaneManager.ToggleDetached(Me)
            Case "sign-in", "sign-out"
                ' Both types share one handler: "sign-in" passes True and "sign-out" passes False.
                ChangeSignIn(message.Value(Of String)("type") = "sign-in")
            Case "new-chat"
                _session.ClearHistory()
        End Select
    End Sub

    ''' <summary>The answers of the question card resume the parked turn; the user's bubble shows each
    ''' question with the chosen labels and the own answer.</summary>
    Private Sub AnswerQuestion(items As JArray)
        ' Answers that arrive when no turn is parked, or without an answers array, are ignored.
        If Not _awaitingAnswer OrElse items Is Nothing Then Return
        Dim answers As New List(Of ChatQuestionAnswer)()
        Dim lines As New List(Of String)()
        For Each item In items.OfType(Of JObject)()
            Dim answer As New ChatQuestionAnswer With {.QuestionId = item.Value(Of String)("questionId"), .OtherText = item.Value(Of String)("other")}
            ' A missing or non-array optionIds adds no selected options.
            answer.SelectedOptionIds.AddRange(If(TryCast(item("optionIds"), JArray), New JArray()).Values(Of String)())
            answers.Add(answer)
            Dim question = _pendingQuestionCard?.Questions.FirstOrDefault(Function(q) q.Id = answer.QuestionId)
            ' An option id with no matching option on the card shows as the id itself.
            Dim labels = answer.SelectedOptionIds.Select(Function(id) If(question?.Options.FirstOrDefault(Function(o) o.Id = id)?.Label, id)).ToList()
            If Not String.IsNullOrWhiteSpace(answer.OtherText) Then labels.Add(answer.OtherText.Trim())
            ' For example, question "Which format?" with option "a" labelled "PDF", chosen
            ' together with other text " Word ", gives the line "Which format? PDF, Word". An
            ' unknown question gives just the labels.
            lines.Add(If(question Is Nothing, "", question.Text & " ") & String.Join(", ", labels))
        Next
        ' Not awaited: the turn ends in the transcript like any other.
        RunTurnAsync(String.Join(vbLf, lines), answers, Nothing)
    End Sub

    Private Sub SetOptionFromPage(name As String, value As Boolean)
        Select Case name
            ' Each toggle sets both this control's copy and the session. Mail access and permitted
            ' commands are also stored in ContextPermissions, while edit approval lives only there
            ' and is read again when a turn's options are built and when commands run.
            Case "includeSelection" : _includeSelection = value : _session.IncludeSelection = value
            Case "includeDocument" : _includeDocument = value : _session.IncludeDocument = value
            Case "includeOtherDocs" : _includeOtherDocs = value : _session.IncludeOtherDocs = value
            Case "mailboxAccess"
                _mailboxAccess = value : _session.MailboxAccess = value
                ContextPermissions.SetAllowOutlookRead(value)
            Case "permitCommands"
                _permitCommands = value : _session.PermitCommands = value
                ContextPermissions.SetPermitCommands(value)
            Case "convertMarkdown" : _convertMarkdown = value : _session.ConvertMarkdown = value
            Case "requireEditApproval" : ContextPermissions.SetRequireEditApproval(value)
        End Select
    End Sub

    ''' <summary>The session takes the model once its runtime is in force; a failed switch (which
    ''' RefreshRuntimeAsync posts to the page) leaves it on its model, and the page is shown that one.</summary>
    Private Async Sub SwitchModel(modelId As String)
        ' The model is taken only after its runtime refresh succeeds.
        If Await RefreshRuntimeAsync(modelId) Then
            _session.SelectedModelId = modelId
        Else
            ' Posting the session's current model again makes the page's selector return to it.
            Session_ModelChanged(_session, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>The page's Sign in is an explicit prompt: it shows the dialog after an earlier cancel too.</summary>
    Private Async Sub ChangeSignIn(signIn As Boolean)
        Try
            If signIn Then
                Await AppSession.PromptForSignInAfterAuthenticationFailureAsync()
            Else
                Await AppSession.SignOutAsync()
            End If
        Catch ex As Exception
            PostJson(New With {.type = "auth.error", .message = ex.Message})
        End Try
        ' The auth state is pushed after either outcome, including a failed prompt or sign-out.
        PushAuthState()
    End Sub

    ' ── Session, mic and recording events ──────────────────────

    Private Sub Session_MessageAppended(sender As Object, e As ChatMessageEventArgs)
        PostJson(New With {.type = "message", .message = MessageView(e)})
    End Sub

    Private Sub Session_HistoryCleared(sender As Object, e As EventArgs)
        ' Clearing the history also drops a parked question, so the next send is an ordinary turn.
        _awaitingAnswer = False
        _pendingQuestionCard = Nothing
        PostJson(New With {.type = "history-cleared"})
    End Sub

    Private Sub Session_ModelChanged(sender As Object, e As EventArgs)
        PostJson(New With {.type = "model-changed", .selectedModelId = If(_session.SelectedModelId, "")})
    End Sub

    Private Sub Session_OptionsChanged(sender As Object, e As EventArgs)
        ' This window keeps its own toggle copies (see ApplyOptionsFromSession): nothing to redraw.
        TraceSidebar("session options changed")
    End Sub

    Private Sub Session_StreamStarted(sender As Object, e As StreamEventArgs)
        PostJson(New With {.type = "stream-start", .id = e.StreamId})
    End Sub

    Private Sub Session_StreamChunk(sender As Object, e As StreamEventArgs)
        ' Each chunk event sends the stream's FullText together with its id.
        PostJson(New With {.type = "stream-chunk", .id = e.StreamId, .text = e.FullText})
    End Sub

    Private Sub Session_StreamEnded(sender As Object, e As StreamEventArgs)
        PostJson(New With {.type = "stream-end", .id = e.StreamId})
    End Sub

    Private Sub Auth_StateChanged(isAuthenticated As Boolean)
        PushAuthState()
    End Sub

    Private Sub Mic_StateChanged(sender As Object, state As AudioRecorderState)
        ' The state's name goes to the page in lower case, e.g. Recording becomes "recording".
        PostJson(New With {.type = "mic.state", .state = state.ToString().ToLowerInvariant()})
    End Sub

    Private Sub Mic_LevelChanged(sender As Object, level As Single)
        PostJson(New With {.type = "mic.level", .level = level})
    End Sub

    Private Sub Mic_TextTranscribed(sender As Object, e As ChatMicTextEventArgs)
        PostJson(New With {.type = "composer-insert", .text = e.Text})
    End Sub

    Private Sub Mic_ErrorOccurred(sender As Object, e As ChatMicErrorEventArgs)
        PostJson(New With {.type = "mic.error", .message = e.Message})
    End Sub

    ''' <summary>A recording made from the chat is transcribed into the composer.</summary>
    Private Async Sub OnRecordingSaved(rec As AudioRecording)
        Try
            Dim text = Await AudioTranscriptionService.TranscribeAsync(rec, _context)
            ' A blank transcript inserts nothing; other text is trimmed before it goes into the
            ' composer.
            If Not String.IsNullOrWhiteSpace(text) Then PostJson(New With {.type = "composer-insert", .text = text.Trim()})
        Catch ex As Exception
            PostJson(New With {.type = "audio.record.error", .message = ex.Message})
        End Try
    End Sub

    ''' <summary>Loads the model list (without a sign-in prompt) when the pane opened before it was loaded.</summary>
    Private Async Sub OnControlLoad(sender As Object, e As EventArgs)
        ' The handler detaches itself first, so this load work runs once per control.
        RemoveHandler Load, AddressOf OnControlLoad
        Try
            ' An authentication failure is swallowed, so the model list still loads from whatever
            ' AppSession holds.
            Await AppSession.EnsureAuthenticatedAsync(False)
        Catch
        End Try
        RebuildAvailableModels()
        PostJson(New With {.type = "models", .models = BuildModelsList(), .selectedModelId = If(_session.SelectedModelId, "")})
        PushInputDisabledFromModelState()
    End Sub

    ' ── Views of the session for the page ──────────────────────

    Private Sub ApplyOptionsFromSession()
        _includeSelection = _session.IncludeSelection
        _includeDocument = _session.IncludeDocument
        _includeOtherDocs = _session.IncludeOtherDocs
        _mailboxAccess = _session.MailboxAccess
        _permitCommands = _session.PermitCommands
        _convertMarkdown = _session.ConvertMarkdown
    End Sub

    Private Sub RebuildAvailableModels()
        ' The list is a copy of AppSession's models, and Nothing gives an empty list.
        _availableModels = New List(Of String)(If(AppSession.LiteLLMModels, New List(Of String)()))
        ' The empty-list trace is written at most once per control.
        If _availableModels.Count = 0 AndAlso Not _loggedEmptyModelList Then
            _loggedEmptyModelList = True
            TraceSidebar("model list empty", _sidebarDiagId)
        End If
        ' A session without a model takes the app's selected model, else the first one offered.
        If String.IsNullOrEmpty(_session.SelectedModelId) Then
            ' With no app model and an empty list, the model stays Nothing.
            _session.SelectedModelId = If(AppSession.SelectedModel, _availableModels.FirstOrDefault())
        End If
    End Sub

    Private Function BuildModelsList() As Object()
        ' Each model name is both the id and the label the page shows.
        Return _availableModels.Select(Function(m) CObj(New With {.id = m, .label = m})).ToArray()
    End Function

    Private Function BuildOptionsObject() As Object
        Return New With {
            .includeSelection = _includeSelection,
            .includeDocument = _includeDocument,
            .includeOtherDocs = _includeOtherDocs,
            .mailboxAccess = _mailboxAccess,
            .permitCommands = _permitCommands,
            .convertMarkdown = _convertMarkdown,
            .requireEditApproval = ContextPermissions.GetRequireEditApproval()
        }
    End Function

    ''' <summary>The page's texts, by their keys.</summary>
    Private Function BuildL10n() As Dictionary(Of String, String)
        Dim keys = {"Chat_Title", "Chat_InputPlaceholder", "Chat_TipSend", "Chat_TipStop", "Chat_TipVoiceInput",
                    "Chat_OptionsLabel", "Chat_IncludeSelection", "Chat_IncludeDocument", "Chat_IncludeOtherDocs",
                    "Chat_MailboxAccess", "Chat_GrantWriteAccess", "Chat_DoFormat", "Chat_RequireEditApproval",
                    "Chat_Question_Title", "Chat_Question_Intro", "Chat_Question_Submit", "Chat_Question_MultipleHint",
                    "Chat_Question_Other", "Chat_Question_OtherPlaceholder", "Chat_Question_ComposerNotice",
                    "Chat_EditPreview_Title", "Chat_EditPreview_Intro", "Chat_EditPreview_Accept", "Chat_EditPreview_Reject",
                    "Chat_EditPreview_Before", "Chat_EditPreview_After", "Common_SignIn", "Common_SignOut",
                    "Recordings_DestNew", "Audio_RecordStart", "Audio_Pause", "Audio_Resume", "Audio_StopSave",
                    "Audio_Cancel", "RecordSheet_Recording", "RecordSheet_Paused"}
        ' The page receives each key mapped to its localized text.
        Return keys.ToDictionary(Function(k) k, Function(k) Loc.Get(k))
    End Function

    Private Sub PushInputDisabledFromModelState()
        ' Without any model the turn could not run: the composer is disabled until models arrive.
        PostJson(New With {.type = "input-disabled", .disabled = _availableModels.Count = 0})
    End Sub

    Private Sub ReplaySessionHistory()
        ' The whole transcript is sent at once, each entry shaped by MessageView.
        PostJson(New With {.type = "history", .messages = _session.Messages.Select(AddressOf MessageView).ToArray()})
    End Sub

    Private Sub PushAttachedChips()
        Dim linked = InvokeHostCallback(_LinkedDocumentProvider)
        ' The linked document's label is preferred, with its Uri as the fallback. Pending
        ' attachments are sent as an empty array when there are none.
        PostJson(New With {.type = "attached-chips",
                           .linkedDocument = If(linked IsNot Nothing AndAlso linked.HasValue, If(linked.Label, linked.Uri), Nothing),
                           .attachments = If(_pendingUserAttachments, New Object() {})})
        ' The context status is refreshed only when a provider for it is set.
        If _ContextStatusMessage IsNot Nothing Then SetContextStatus(InvokeHostCallback(_ContextStatusMessage))
    End Sub

    ''' <summary>One transcript entry as the page shows it: a user entry without its context envelope,
    ''' with the markdown rendered to HTML.</summary>
    Private Function MessageView(entry As ChatMessageEventArgs) As Object
        ' Only user entries lose the envelope. Nothing text renders as empty HTML.
        Dim text = If(entry.Role = ChatSession.UserRole, ChatContextEnvelope.ExtractUserText(entry.Content), entry.Content)
        Return New With {.role = entry.Role, .text = text, .html = Markdown.ToHtml(If(text, ""), _mdPipeline)}
    End Function

    Private Sub LogGeneratedFiles(saved As IReadOnlyList(Of SavedGeneratedFile))
        ' Each file is logged as its display name and status, e.g. "report.docx:Saved".
        TraceSidebar("generated files", String.Join(", ", saved.Select(Function(f) f.DisplayName & ":" & f.Status.ToString())))
    End Sub

    Private Sub LogUnhandledStreamEvents(detail As String)
        ' Null or empty detail writes no trace.
        If Not String.IsNullOrEmpty(detail) Then TraceSidebar("unhandled stream events", detail)
    End Sub
End Class
