' Hosts a chat web page (chat.html) as a view over a shared ChatSession that SessionRegistry
' returns for the context and window key, so every control bound to the same session shows the
' same transcript and model. The constructor subscribes to session, microphone and sign-in events,
' and each handler pushes a typed JSON message to the page through PostJson. Host-supplied
' callbacks are stored in plain properties and run on the UI thread through InvokeHostCallback.
' OnPageReady runs once and sends the full init payload followed by history and state, and the
' later push methods do nothing until that has happened.
Imports LogiksCopilot.Core.Logging
Imports LogiksCopilot.Core.Prompts
Imports LogiksCopilot.Audio
Imports LogiksCopilot.Threading
Imports System.Runtime.CompilerServices
Imports Markdig
Imports Newtonsoft.Json
Imports System.Threading

''' <summary>
''' The chat pane UI. It is purely a view of a
''' <see cref="ChatSession"/> obtained from the global
''' <see cref="SessionRegistry"/>: messages are rendered from the shared
''' transcript (so everything stays in sync across drawer instances) and
''' model changes are pushed to every live instance.
''' </summary>
Partial Public Class GeneralChatPaneControl
    Inherits WebPaneHost

    ''' <summary>
    ''' Optional explicit host callbacks.
    ''' </summary>
    Private _BuildContextPrefix As Func(Of String, String)
    ''' <summary>
    ''' Host callbacks are plain stored delegates, and any of them may be Nothing, in which case
    ''' InvokeHostCallback returns the type's default instead of calling it.
    ''' </summary>
    Public Property BuildContextPrefix As Func(Of String, String)
        Get
            Return _BuildContextPrefix
        End Get
        Set(value As Func(Of String, String))
            _BuildContextPrefix = value
        End Set
    End Property
    Private _ContextStatusMessage As Func(Of String)
    Public Property ContextStatusMessage As Func(Of String)
        Get
            Return _ContextStatusMessage
        End Get
        Set(value As Func(Of String))
            _ContextStatusMessage = value
        End Set
    End Property
    Private _LinkedDocumentProvider As Func(Of LinkedDocumentInfo)
    Public Property LinkedDocumentProvider As Func(Of LinkedDocumentInfo)
        Get
            Return _LinkedDocumentProvider
        End Get
        Set(value As Func(Of LinkedDocumentInfo))
            _LinkedDocumentProvider = value
        End Set
    End Property
    Private _ExecuteCommands As Action(Of String)
    Public Property ExecuteCommands As Action(Of String)
        Get
            Return _ExecuteCommands
        End Get
        Set(value As Action(Of String))
            _ExecuteCommands = value
        End Set
    End Property
    Private _BuildEditPreview As Func(Of String, EditPreviewBundle)
    Public Property BuildEditPreview As Func(Of String, EditPreviewBundle)
        Get
            Return _BuildEditPreview
        End Get
        Set(value As Func(Of String, EditPreviewBundle))
            _BuildEditPreview = value
        End Set
    End Property

    Private ReadOnly _context As SharedContext.ISharedContext
    Private ReadOnly _mdPipeline As MarkdownPipeline
    Private ReadOnly _session As ChatSession
    Private ReadOnly _mic As ChatMicSession
    Private _recordingBridge As ChatRecordingBridge
    Private _showSelectorChips As Boolean = True
    Private _availableModels As New List(Of String)
    Private _loggedEmptyModelList As Boolean = False
    Private _isSending As Boolean = False
    Private _sendCts As CancellationTokenSource
    Private _pageReady As Boolean = False
    ''' <summary>
    ''' Short per-instance diagnostic tag: the first 8 of the 32 hex digits that the "N" GUID format
    ''' yields, with no hyphens.
    ''' </summary>
    Private ReadOnly _sidebarDiagId As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private _pendingUserAttachments As Object() = Nothing

    ' Per-control copies of the inclusion toggles. Several chat windows can share one
    ' ChatSession; binding these to the session would bleed edits between windows.
    ' Each window keeps its own UI state here, seeded from the shared session when the
    ' control is initialized (see ApplyOptionsFromSession) so the first window shows
    ' what the user last configured.
    Private _includeSelection As Boolean
    Private _includeDocument As Boolean
    Private _includeOtherDocs As Boolean
    Private _mailboxAccess As Boolean
    Private _permitCommands As Boolean
    Private _convertMarkdown As Boolean

    Public Sub FocusInput()
        PostJson(New With {.type = "focus-input"})
    End Sub

    Public Sub SetContextStatus(text As String)
        ' A Nothing text is sent as an empty string so the page always receives a string field.
        PostJson(New With {.type = "context-status", .text = If(text, "")})
    End Sub

    ''' <summary>
    ''' Whitespace-only text is ignored, and the model switch is best effort: if setting
    ''' SelectedModelId throws, the exception is swallowed and the message is still sent with
    ''' whatever model is current. No attachments are passed.
    ''' </summary>
    Public Sub SendUserMessageWithModel(modelId As String, text As String)
        If String.IsNullOrWhiteSpace(text) Then Return
        If Not String.IsNullOrEmpty(modelId) Then
            Try
                _session.SelectedModelId = modelId
            Catch
            End Try
        End If
        OnSend(text, Nothing)
    End Sub

    ''' <summary>Seeds the shared session's include toggles the first time a window shows
    ''' a document/selection while those toggles are still blank.</summary>
    Public Sub SeedOptionsIfBlank(includeSelection As Boolean, includeDocument As Boolean)
        ' Only seed when both session toggles are still off. If either toggle is already
        ' set the user has an established configuration that must take precedence over
        ' the auto-detection on window open/activate.
        If _session IsNot Nothing AndAlso Not _session.IncludeDocument AndAlso Not _session.IncludeSelection Then
            ' This writes the shared session, not this control's own toggles. For example, with
            ' both session toggles off, a call with (True, False) leaves IncludeDocument False and
            ' IncludeSelection True; a later call does nothing once either is True.
            _session.IncludeDocument = includeDocument
            _session.IncludeSelection = includeSelection
        End If
    End Sub

    Private _pendingSafetySend As PendingSafetySend
    ''' <summary>True while the AI asked a question and waits for the user's answer.</summary>
    Private _awaitingAnswer As Boolean
    ''' <summary>The live answer card (single or sheet) awaiting completion.</summary>
    Private _pendingQuestionCard As ChatQuestionCard
    Private _pendingEditResponse As String = Nothing
    ''' <summary>Which editing command set this panel offers the assistant.</summary>
    Public Property AppKindForCommands As LLMEditCommands.AppKind = LLMEditCommands.AppKind.Word
    Private ReadOnly _windowKey As Object

    Public ReadOnly Property HostWindow As Object
        Get
            Return _windowKey
        End Get
    End Property

    ''' <summary>Appends a local, unsent, user-visible line to this window's chat transcript
    ''' (e.g. why a message wasn't sent).</summary>
    Public Sub PostHostNotice(text As String)
        ' The notice goes through the session as an assistant message, so it reaches the
        ' transcript via MessageAppended in every control sharing that session; failures are
        ' swallowed and whitespace text is ignored.
        If String.IsNullOrWhiteSpace(text) Then Return
        Try
            _session.AppendAssistantMessage(text)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cache state for discovered context sources, with a timestamp starting at MinValue and a
    ''' two-second lifetime constant.
    ''' </summary>
    Private _lastDiscovered As New List(Of ContextSource)
    Private _lastDiscoveredAt As DateTime = DateTime.MinValue
    Private _discoveryInFlight As Task(Of List(Of ContextSource)) = Nothing
    Private Const DiscoveryCacheTtlSeconds As Integer = 2
    Protected Overrides ReadOnly Property PageFileName As String
        Get
            Return "chat.html"
        End Get
    End Property

    Public Sub New(context As SharedContext.ISharedContext)
        ' Chains to the main constructor with a Nothing window key.
        Me.New(context, Nothing)
    End Sub

    ''' <summary>
    ''' Creates the panel bound to the chat session for <paramref name="windowKey"/>.
    ''' </summary>
    Public Sub New(context As SharedContext.ISharedContext, windowKey As Object)
        _context = context
        _windowKey = windowKey
        ' The session is shared, so its events here also fire for every other control holding the
        ' same session.
        _session = SessionRegistry.GetChatSession(context, windowKey)
        ' The Markdown pipeline enables the advanced extension set and emoji, and turns single
        ' newlines into hard line breaks so chat text keeps its line layout.
        _mdPipeline = New MarkdownPipelineBuilder() _
            .UseAdvancedExtensions() _
            .UseEmojiAndSmiley() _
            .UseSoftlineBreakAsHardlineBreak() _
            .Build()
        _mic = New ChatMicSession(context)

        Me.Dock = DockStyle.Fill
        Me.BackColor = BrandPalette.BrandSurface

        ' The panel is now a pure view of the session: a new transcript
        ' entry becomes a bubble, a model change retextures the picker.
        ApplyOptionsFromSession()
        AddHandler _session.MessageAppended, AddressOf Session_MessageAppended
        AddHandler _session.HistoryCleared, AddressOf Session_HistoryCleared
        AddHandler _session.ModelChanged, AddressOf Session_ModelChanged
        AddHandler _session.OptionsChanged, AddressOf Session_OptionsChanged
        AddHandler _session.StreamStarted, AddressOf Session_StreamStarted
        AddHandler _session.StreamChunk, AddressOf Session_StreamChunk
        AddHandler _session.StreamEnded, AddressOf Session_StreamEnded
        AddHandler _mic.StateChanged, AddressOf Mic_StateChanged
        AddHandler _mic.LevelChanged, AddressOf Mic_LevelChanged
        AddHandler _mic.TextTranscribed, AddressOf Mic_TextTranscribed
        AddHandler _mic.ErrorOccurred, AddressOf Mic_ErrorOccurred
        ' The page follows the sign-in state, however it changes, while this pane lives.
        AuthStateWatcher.Subscribe(AddressOf Auth_StateChanged)
        ' Unsubscribing on Disposed keeps the static watcher from calling into a disposed control
        ' after the pane closes.
        AddHandler Disposed, Sub(s, e) AuthStateWatcher.Unsubscribe(AddressOf Auth_StateChanged)

        _recordingBridge = New ChatRecordingBridge(Me, AddressOf OnRecordingSaved)

        AddHandler Ready, AddressOf OnPageReady

        AddHandler InitializationFailed, AddressOf OnInitializationFailed

        ' If the web view became ready before the Ready handler was attached, the event has
        ' already been missed, so initialization is run directly; the _pageReady guard in
        ' OnPageReady stops it from running twice.
        If IsReady AndAlso Not _pageReady Then OnPageReady(Me, EventArgs.Empty)

        ' The Load handler is attached only when no model list is cached yet.
        If AppSession.LiteLLMModels Is Nothing OrElse AppSession.LiteLLMModels.Count = 0 Then
            AddHandler Load, AddressOf OnControlLoad
        End If
    End Sub

    Private Function GetAppKindForCommands() As LLMEditCommands.AppKind
        Return AppKindForCommands
    End Function

    ''' <summary>
    ''' Dispatch order: Nothing callback or disposed control gives Default(T); with UiThread
    ''' initialized, the callback runs inline on the UI thread or the caller blocks on RunOnUiAsync
    ''' until it finishes; otherwise Control.Invoke is used when a handle exists and marshalling is
    ''' required; otherwise it runs inline. Callers always wait for the result.
    ''' </summary>
    Private Function InvokeHostCallback(Of T)(callback As Func(Of T)) As T
        Dim result As T
        If callback Is Nothing Then
            result = Nothing
        ElseIf Me.IsDisposed Then
            result = Nothing
        ElseIf UiThread.IsInitialized Then
            If UiThread.IsOnUi Then
                result = callback()
            Else
                result = UiThread.RunOnUiAsync(Of T)(Function() callback()).GetAwaiter().GetResult()
            End If
        ElseIf Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Dim d As Func(Of T) = Function() callback()
            result = CType(Me.Invoke(d), T)
        Else
            result = callback()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same dispatch rules as the generic overload, without a result; the calling thread blocks
    ''' until the action has run on the UI thread.
    ''' </summary>
    Private Sub InvokeHostCallback(callback As Action)
        If callback Is Nothing OrElse Me.IsDisposed Then Return
        If UiThread.IsInitialized Then
            If UiThread.IsOnUi Then
                callback()
                Return
            End If
            UiThread.RunOnUiAsync(New Action(Sub() callback())).GetAwaiter().GetResult()
            Return
        End If
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Dim invoker As MethodInvoker = Sub() callback()
            Me.Invoke(invoker)
            Return
        End If
        callback()
    End Sub

    Public Property ShowSelectorChips As Boolean
        Get
            Return _showSelectorChips
        End Get
        Set(value As Boolean)
            ' The value is kept locally as well as posted, because BuildHostObject reads it again
            ' for the init and host-changed messages.
            _showSelectorChips = value
            PostJson(New With {.type = "show-selector-chips", .visible = value})
        End Set
    End Property

    ''' <summary>
    ''' The toggle properties expose this control's own copies, not the shared session's, so two
    ''' windows on one session can report different values.
    ''' </summary>
    Public ReadOnly Property IncludeSelection As Boolean
        Get
            Return _includeSelection
        End Get
    End Property

    Public ReadOnly Property IncludeDocument As Boolean
        Get
            Return _includeDocument
        End Get
    End Property

    Public ReadOnly Property IncludeOtherDocs As Boolean
        Get
            Return _includeOtherDocs
        End Get
    End Property

    Public ReadOnly Property MailboxAccess As Boolean
        Get
            Return _mailboxAccess
        End Get
    End Property

    Public ReadOnly Property PermitCommands As Boolean
        Get
            Return _permitCommands
        End Get
    End Property

    Public ReadOnly Property ConvertMarkdown As Boolean
        Get
            Return _convertMarkdown
        End Get
    End Property

    Private Sub OnPageReady(sender As Object, e As EventArgs)
        ' Guarded because the method is reachable both from the Ready event and directly from the
        ' constructor.
        If _pageReady Then Return
        _pageReady = True
        TraceSidebar("webview ready event", "pageReady=" & _pageReady.ToString())
        ' The model list is rebuilt before init so the payload's models and selected id reflect
        ' the current state.
        RebuildAvailableModels()
        PostJson(New With {
            .type = "init",
            .l10n = BuildL10n(),
            .host = BuildHostObject(),
            .options = BuildOptionsObject(),
            .models = BuildModelsList(),
            .selectedModelId = If(_session.SelectedModelId, ""),
            .isAuthenticated = AppSession.Auth.IsAuthenticated
        })
        ' After the init payload, the page receives the input-disabled state, the replayed
        ' transcript, the attached chips and the dock state, in that order.
        PushInputDisabledFromModelState()
        ReplaySessionHistory()
        PushAttachedChips()
        PushWindowState(CopilotPaneManager.IsFloating(Me), CopilotPaneManager.IsDetached(Me))
    End Sub

    Private Sub OnInitializationFailed(sender As Object, message As String)
        TraceSidebar("initialization failed", message)
    End Sub

    Private Sub TraceSidebar(eventName As String, Optional detail As String = Nothing)
        Dim suffix As String = ""
        If Not String.IsNullOrEmpty(detail) Then suffix = " | " & detail
    End Sub

    ''' <summary>
    ''' Flags telling the page which controls to show. Voice input is offered only when
    ''' transcription models are available, and the other flags come from ChatPaneHostOptions.
    ''' </summary>
    Private Function BuildHostObject() As Object
        Return New With {
            .showSelectorChips = _showSelectorChips,
            .showIncludeOtherDocs = ChatPaneHostOptions.ShowIncludeOtherDocs,
            .showIncludeDocument = ChatPaneHostOptions.ShowIncludeDocument,
            .showMailboxAccess = ChatPaneHostOptions.ShowMailboxAccess,
            .showRequireEditApproval = ChatPaneHostOptions.ShowRequireEditApproval,
            .showVoiceInput = AppSession.HasTranscriptionModels()
        }
    End Function

    Public Sub PushHostOptionsUpdate()
        ' Before the page is ready this is skipped, since OnPageReady sends the same host object
        ' inside init.
        If Not _pageReady Then Return
        PostJson(New With {.type = "host-changed", .host = BuildHostObject()})
    End Sub

    Public Sub PushWindowState(isFloating As Boolean, isDetached As Boolean)
        ' Skipped until the page is ready, because OnPageReady sends the current floating and
        ' detached state itself. The labels name the action available: a floating pane shows the
        ' Drawer_Dock text and a docked one Drawer_Undock, and likewise Drawer_Reattach or
        ' Drawer_Detach.
        If Not _pageReady Then Return
        PostJson(New With {
            .type = "dock-state",
            .floating = isFloating,
            .detached = isDetached,
            .label = Loc.Get(If(isFloating, "Drawer_Dock", "Drawer_Undock")),
            .detachLabel = Loc.Get(If(isDetached, "Drawer_Reattach", "Drawer_Detach"))
        })
    End Sub

    Private Sub PushAuthState()
        ' The button label names the opposite action: Common_SignOut while authenticated,
        ' Common_SignIn otherwise. Nothing is sent before the page is ready, since init already
        ' carries isAuthenticated.
        If Not _pageReady Then Return
        PostJson(New With {
            .type = "auth-state",
            .navSignOut = Loc.Get(If(AppSession.Auth.IsAuthenticated, "Common_SignOut", "Common_SignIn")),
            .isAuthenticated = AppSession.Auth.IsAuthenticated
        })
    End Sub

End Class
