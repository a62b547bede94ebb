Imports System.Net.Http
Imports System.Reflection

''' <summary>
''' The chat pane through its control and session, against the backend stand-in (whose answer is the
''' user's message; "#" lines of the message stand for the model's decisions, see ChatRoutes.vb).
''' </summary>
Public Class ChatPaneTests

    ''' <summary>Runs the test on the UI thread with a signed-in pane that has its own session (a context of its own).</summary>
    Private Shared Sub WithPane(test As Func(Of GeneralChatPaneControl, ChatSession, Task))
        ' The test's pane and session come from one context, so what the pane sends lands in that
        ' session's Messages. Sign-in is asserted first, so a failed sign-in fails the test before
        ' any pane is created.
        OnUi(Async Function()
                 Assert.True(Await SignInAsync())
                 Dim context As New HostExample.HostContext()
                 Await test(New GeneralChatPaneControl(context), SessionRegistry.GetChatSession(context))
             End Function)
    End Sub

    ''' <summary>Runs the pane's send of the composer text and waits for the turn to end.</summary>
    Private Shared Function SendAsync(pane As GeneralChatPaneControl, text As String) As Task
        ' OnSend is private, so it is looked up by reflection and invoked with the text and
        ' Nothing as its second argument. Casting the result to Task lets the caller await the
        ' whole turn. The tests that go through SendUserMessageWithModel get no such Task and poll
        ' with WaitForAsync instead.
        Return DirectCast(GetType(GeneralChatPaneControl).GetMethod("OnSend", BindingFlags.NonPublic Or BindingFlags.Instance).
                          Invoke(pane, New Object() {text, Nothing}), Task)
    End Function

    ''' <summary>Delivers a message of the page to the pane, as WebView2 would.</summary>
    Friend Shared Sub FromPage(pane As WebPaneHost, json As String)
        ' ReceiveMessage is declared on WebPaneHost, so the lookup is made on that type and works
        ' for any pane derived from it. Invoke returns as soon as ReceiveMessage returns, and work
        ' it starts asynchronously may still be running, which is why some callers wait
        ' afterwards.
        GetType(WebPaneHost).GetMethod("ReceiveMessage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pane, New Object() {json})
    End Sub

    ''' <summary>Runs the test on the UI thread with the task panes of a host window of its own.</summary>
    Private Shared Sub WithHostPanes(test As Action(Of Form))
        OnUi(Sub()
                 Using host As New Form()
                     ' SharedMethods.TaskPanes is process-wide, so the previous collection is put
                     ' back in Finally even when the test throws. Without that, later tests would
                     ' create their panes in a form that has already been disposed.
                     Dim previous = SharedMethods.TaskPanes
                     ' Panes that CopilotPaneManager creates during the test attach to this
                     ' collection, so they become controls of host and can be counted there.
                     SharedMethods.TaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(host)
                     Try
                         test(host)
                     Finally
                         SharedMethods.TaskPanes = previous
                     End Try
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Returns the assistant-role contents in transcript order, which is the order the asserts
    ''' index into.
    ''' </summary>
    Private Shared Function Answers(session As ChatSession) As List(Of String)
        Return session.Messages.Where(Function(m) m.Role = ChatSession.AssistantRole).Select(Function(m) m.Content).ToList()
    End Function

    ''' <summary>The messages the stand-in stored for the session.</summary>
    Private Shared Async Function StoredAsync(session As ChatSession) As Task(Of List(Of JObject))
        ' Trimming a trailing slash from the base URL means a base with or without one yields the
        ' same path. The request reads the backend's copy of the session, so asserts on it check
        ' persistence rather than the in-memory transcript.
        Using request As New HttpRequestMessage(HttpMethod.Get, AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client/copilot/chat-sessions/" & session.SessionId & "/messages")
            Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(request)
                ' Only object entries of the "items" array are kept; any other token kinds are
                ' filtered out by OfType.
                Return JObject.Parse(Await response.Content.ReadAsStringAsync())("items").OfType(Of JObject)().ToList()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub MessageFromHostIsStreamedIntoTranscriptAndPersisted()
        WithPane(
            Async Function(pane, session)
                Dim chunks As New List(Of String)()
                ' Each event carries the text accumulated so far, not just the new piece, so the
                ' last entry equals the whole answer. The list is locked in case events are raised
                ' on another thread.
                AddHandler session.StreamChunk, Sub(s, e)
                                                    SyncLock chunks
                                                        chunks.Add(e.FullText)
                                                    End SyncLock
                                                End Sub
                ' The model id travels with the message, and the session adopts it, as asserted
                ' below.
                pane.SendUserMessageWithModel("chat-large", "Hello there, dear friend")
                ' This call returns no Task for the turn, so the test polls until exactly one
                ' answer exists.
                Await WaitForAsync(Function() Answers(session).Count = 1)

                Assert.Equal("chat-large", session.SelectedModelId)
                Assert.Equal({"user", "assistant"}, session.Messages.Select(Function(m) m.Role))
                Assert.Equal("Hello there, dear friend", Answers(session)(0))
                ' More than one chunk shows that the answer arrived piecewise rather than all at
                ' once.
                Assert.True(chunks.Count > 1)
                Assert.Equal("Hello there, dear friend", chunks.Last())
                Dim stored = Await StoredAsync(session)
                ' "Machine" is the sender the backend records for assistant messages, so this
                ' finds the persisted answer.
                Assert.Contains(stored, Function(m) m.Value(Of String)("sender") = "Machine" AndAlso m.Value(Of String)("text") = "Hello there, dear friend")
            End Function)
    End Sub

    <Fact>
    Public Sub TheSessionTakesAModelOnlyOnceTheBackendSwitchedToIt()
        WithPane(
            Async Function(pane, session)
                ' A "model" message from the page asks the backend to switch. SelectedModelId
                ' changes only after the switch succeeds, hence the poll.
                FromPage(pane, "{""type"":""model"",""id"":""chat-large""}")
                Await WaitForAsync(Function() session.SelectedModelId = "chat-large")

                FromPage(pane, "{""type"":""model"",""id"":""no-such-model""}")
                ' The unknown id is refused, and there is no event to wait for. A fixed delay
                ' gives the request time to finish before the test checks that both the session
                ' and AppSession kept the previous model.
                Await Task.Delay(500)
                Assert.Equal("chat-large", session.SelectedModelId)
                Assert.Equal("chat-large", AppSession.SelectedModel)
            End Function)
    End Sub

    <Fact>
    Public Sub ThePaneFollowsTheSignInStateWhileItLives()
        ' _subscribers is the watcher's private static list. Comparing each delegate's Target with
        ' the pane shows whether the pane's own handler is registered.
        Dim subscribers = DirectCast(GetType(AuthStateWatcher).GetField("_subscribers", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), List(Of Action(Of Boolean)))
        OnUi(Sub()
                 Dim pane As New GeneralChatPaneControl(New HostExample.HostContext())
                 Assert.Contains(subscribers, Function(handler) handler.Target Is pane)
                 ' If Dispose did not unsubscribe, the static list would keep the disposed pane
                 ' reachable and keep calling it on later sign-in changes.
                 pane.Dispose()
                 Assert.DoesNotContain(subscribers, Function(handler) handler.Target Is pane)
             End Sub)
    End Sub

    <Theory>
    <InlineData(True, "Where to go? Oslo", "Oslo")>
    <InlineData(False, "Bergen in May", "Bergen in May")>
    Public Sub QuestionParksTurnAndAnswerResumesIt(byCard As Boolean, userBubble As String, resumed As String)
        WithPane(
            Async Function(pane, session)
                ' The "#ask" line parks the turn on question q1 with the options Rome and Oslo. So
                ' far the only answer is the text before the directive.
                Await SendAsync(pane, "Plan a trip" & vbLf & "#ask Where to go? | Rome | Oslo")
                Assert.Equal({"Plan a trip"}, Answers(session))

                If byCard Then
                    ' q1 and o2 address the question and its second option, Oslo.
                    FromPage(pane, "{""type"":""question-answer"",""answers"":[{""questionId"":""q1"",""optionIds"":[""o2""]}]}")
                Else
                    ' A typed message while the turn is parked also answers the question.
                    pane.SendUserMessageWithModel(Nothing, "Bergen in May")
                End If
                Await WaitForAsync(Function() Answers(session).Count = 2)
                ' Messages(2) is the reply bubble that follows the first user message and the
                ' parked answer. For the card it shows both question and choice ("Where to go?
                ' Oslo"), while the resumed answer shows that the backend received the choice
                ' alone ("Oslo").
                Assert.Equal(userBubble, session.Messages(2).Content)
                Assert.Equal(resumed, Answers(session)(1))
            End Function)
    End Sub

    ''' <summary>
    ''' Each directive ends the turn after the words "one two" and leads to a different notice key.
    ''' In the last case those words sit inside an unclosed command that gets stripped, so nothing
    ''' visible is kept.
    ''' </summary>
    <Theory>
    <InlineData("one two three four", "#cut", "Chat_StreamInterrupted", "one two")>
    <InlineData("one two three four", "#cancel", "Chat_GenerationStopped", "one two")>
    <InlineData("one two three four", "#error quota used up", "Chat_StreamFailed", "one two")>
    <InlineData("[cmd:replace]one two three four[/cmd]", "#cut", "Chat_StreamInterrupted", "")>
    Public Sub UnfinishedTurnKeepsPartialAnswerWithNotice(message As String, directive As String, noticeKey As String, kept As String)
        WithPane(
            Async Function(pane, session)
                Await SendAsync(pane, message & vbLf & directive)
                ' String.Format uses "quota used up" only where the notice text has a {0}
                ' placeholder; for other notices the extra argument has no effect.
                Dim notice = String.Format(Loc.Get(noticeKey), "quota used up")
                ' The kept text and the notice are joined by one blank line. When nothing is kept,
                ' the answer is the notice alone.
                Assert.Equal({If(kept = "", notice, kept & Environment.NewLine & Environment.NewLine & notice)}, Answers(session))
                ' What is persisted is the partial answer together with its notice, not just the
                ' streamed part.
                Assert.Contains(Await StoredAsync(session), Function(m) m.Value(Of String)("text") = Answers(session)(0))
            End Function)
    End Sub

    <Fact>
    Public Sub StopFromPageKeepsWhatArrived()
        WithPane(
            Async Function(pane, session)
                ' The first chunk already sends "stop", and later chunks send it again. Four
                ' hundred numbers make a reply too long to finish before the stop takes effect, so
                ' the absence of "400" proves the reply was cut.
                AddHandler session.StreamChunk, Sub(s, e) FromPage(pane, "{""type"":""stop""}")
                Await SendAsync(pane, String.Join(" ", Enumerable.Range(1, 400)))
                Dim answer = Answers(session).Single()
                Assert.StartsWith("1", answer)
                Assert.EndsWith(Environment.NewLine & Environment.NewLine & Loc.Get("Chat_GenerationStopped"), answer)
                Assert.DoesNotContain("400", answer)
            End Function)
    End Sub

    <Fact>
    Public Sub GeneratedFileIsDownloadedAndListed()
        WithPane(
            Async Function(pane, session)
                ' A random name keeps runs from colliding with files left behind in the shared
                ' download folder.
                Dim name = "report-" & Guid.NewGuid().ToString("N") & ".txt"
                Await SendAsync(pane, "Quarterly figures" & vbLf & "#file " & name)
                Dim saved = Path.Combine(DownloadLocation.EnsureFolder(), name)
                Try
                    Assert.Equal("Quarterly figures", File.ReadAllText(saved))
                    ' The answer gains a bold heading and one bullet per file, naming the file and
                    ' its saved path. These lines are joined with vbLf, while notices are joined
                    ' with Environment.NewLine.
                    Assert.Equal("Quarterly figures" & vbLf & vbLf & "**" & Loc.Get("Chat_GeneratedFilesHeading") & "**" & vbLf &
                                 "- " & String.Format(Loc.Get("Chat_GeneratedFileSaved"), name, saved), Answers(session).Single())
                Finally
                    ' The file is deleted in Finally, so a failed assert does not leave it in the
                    ' download folder.
                    File.Delete(saved)
                End Try
            End Function)
    End Sub

    ''' <summary>
    ''' The three rows cover a URL on a different origin than the backend, a file with neither URL
    ''' nor id, and an id the backend does not know. In every row SavedPath stays Nothing.
    ''' </summary>
    <Theory>
    <InlineData("http://files.example.invalid/a.txt", "a", GeneratedFileDownloadStatus.CrossOrigin)>
    <InlineData("", "", GeneratedFileDownloadStatus.InvalidUrl)>
    <InlineData("", "no-such-file", GeneratedFileDownloadStatus.Failed)>
    Public Async Function GeneratedFileOutsideBackendOrMissingIsRefused(url As String, id As String, expected As GeneratedFileDownloadStatus) As Task
        Assert.True(Await SignInAsync())
        Dim results = Await GeneratedFileSaver.SaveAllAsync({New ChatStreamFile With {.Id = id, .FileName = "a.txt", .DownloadUrl = url}})
        Assert.Equal(expected, results.Single().Status)
        Assert.Null(results.Single().SavedPath)
    End Function

    <Fact>
    Public Sub SourcesAreListedUnderTheAnswer()
        WithPane(
            Async Function(pane, session)
                ' "#source" attaches a source to the reply. It is listed under its own bold
                ' heading, in the same layout used for generated files.
                Await SendAsync(pane, "See the handbook" & vbLf & "#source Staff handbook")
                Assert.Equal("See the handbook" & vbLf & vbLf & "**" & Loc.Get("Chat_SourcesHeading") & "**" & vbLf & "- Staff handbook",
                             Answers(session).Single())
            End Function)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub EditCommandsAreStrippedAndHandedToHost(withPreview As Boolean)
        WithPane(
            Async Function(pane, session)
                Dim executed As New List(Of String)()
                ' ExecuteCommands receives the raw reply with its commands, while the transcript
                ' shows the reply with the commands stripped.
                pane.ExecuteCommands = Sub(response) executed.Add(response)
                If withPreview Then
                    ' When a preview builder is set, the commands wait for the user's decision
                    ' instead of running at once.
                    pane.BuildEditPreview = Function(response) New EditPreviewBundle With {
                        .RawResponse = response, .Items = New List(Of EditPreviewItem) From {New EditPreviewItem With {.Kind = "replace", .Before = "teh", .After = "the"}}}
                End If
                Dim raw = "Fixed it. [cmd:replace find=""teh""]the[/cmd]"
                Await SendAsync(pane, raw)

                Assert.Equal("Fixed it.", Answers(session).Single())
                If withPreview Then
                    Assert.Empty(executed)
                    ' Accepting the preview from the page runs the commands and appends an
                    ' "applied" message to the answers.
                    FromPage(pane, "{""type"":""edit-preview-answer"",""accept"":true}")
                    Assert.Equal(Loc.Get("Chat_EditPreview_Applied"), Answers(session).Last())
                End If
                ' On both paths the raw reply is handed over exactly once.
                Assert.Equal({raw}, executed)
            End Function)
    End Sub

    <Theory>
    <InlineData("A [cmd:insert at=""end""]x[/cmd] B", "A  B", 1)>
    <InlineData("Done. [cmd:replace find=""a""]b", "Done.", 0)>
    Public Sub EditCommandsParseCompleteOnesAndStripUnclosedOnes(text As String, shown As String, complete As Integer)
        ' Removing the complete command leaves the spaces on both sides, which gives the two
        ' spaces in "A  B". An unclosed command is removed from its opening tag to the end,
        ' together with the space in front of it.
        Assert.Equal(shown, LLMEditCommands.StripCommands(text))
        Dim commands = LLMEditCommands.Parse(text)
        Assert.Equal(complete, commands.Count)
        ' Looking up "AT" finds the attribute written as "at", so GetAttr ignores case.
        If complete = 1 Then Assert.Equal({"insert", "x", "end"}, {commands(0).Action, commands(0).Payload, commands(0).GetAttr("AT")})
    End Sub

    <Fact>
    Public Sub PanesOfTwoWindowsKeepTwoSessionsAndOneWindowOne()
        Dim context As New HostExample.HostContext()
        Dim first As New Object()
        Dim second As New Object()
        WithHostPanes(Sub(host)
                          ' Show is keyed by the context and the window object. The same pair
                          ' returns the same pane, and another window gets a new pane.
                          Dim firstPane = CopilotPaneManager.Show(context, first)
                          Dim secondPane = CopilotPaneManager.Show(context, second)
                          Assert.Same(firstPane, CopilotPaneManager.Show(context, first))
                          Assert.NotSame(firstPane, secondPane)
                          Assert.Same(second, secondPane.HostWindow)
                          ' Both panes are counted inside host because WithHostPanes created the
                          ' pane collection on it.
                          Assert.Equal(2, Descendants(Of GeneralChatPaneControl)(host).Count)
                      End Sub)
        ' The registry keeps one session per context and window even after host is gone: repeated
        ' calls for the same window return the same object.
        Assert.Same(SessionRegistry.GetChatSession(context, first), SessionRegistry.GetChatSession(context, first))
        Assert.NotSame(SessionRegistry.GetChatSession(context, first), SessionRegistry.GetChatSession(context, second))
    End Sub

    <Fact>
    Public Sub ThePagesMicWithoutAMicrophoneReportsIt()
        OnUi(Sub()
                 Dim pane As New GeneralChatPaneControl(New HostExample.HostContext())
                 ' _mic is private, and its events and state are the only way to observe what the
                 ' page's mic request did.
                 Dim mic = DirectCast(GetType(GeneralChatPaneControl).GetField("_mic", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pane), ChatMicSession)
                 Dim reported As String = Nothing
                 AddHandler mic.ErrorOccurred, Sub(s, e) reported = e.Message
                 ' Without a microphone, the request fails before FromPage returns. It reports the
                 ' no-mic text and leaves the recorder idle.
                 FromPage(pane, "{""type"":""mic""}")
                 Assert.Equal(Loc.Get("Transcription_ErrNoMic"), reported)
                 Assert.Equal(AudioRecorderState.Idle, mic.State)
             End Sub)
    End Sub

    <Fact>
    Public Sub ThePagesDockAndDetachFloatAndDetachThePaneAndASecondOnePutsItBack()
        WithHostPanes(Sub(host)
                          Dim pane = CopilotPaneManager.Show(New HostExample.HostContext(), New Object())
                          ' Both messages toggle. The first "dock" floats the pane and the second
                          ' docks it again. The first "detach" moves the pane to a form of its
                          ' own, and the second returns it to host.
                          FromPage(pane, "{""type"":""dock""}")
                          Assert.True(CopilotPaneManager.IsFloating(pane))
                          FromPage(pane, "{""type"":""dock""}")
                          Assert.False(CopilotPaneManager.IsFloating(pane))
                          FromPage(pane, "{""type"":""detach""}")
                          Assert.True(CopilotPaneManager.IsDetached(pane))
                          Assert.NotSame(host, pane.FindForm())
                          FromPage(pane, "{""type"":""detach""}")
                          Assert.False(CopilotPaneManager.IsDetached(pane))
                          Assert.Same(host, pane.FindForm())
                      End Sub)
    End Sub

    <Fact>
    Public Sub PaneWithoutWebView2ReportsItAndStillWorks()
        OnUi(Async Function()
                 Dim failure As String = Nothing
                 Using form As New Form()
                     Dim pane As New GeneralChatPaneControl(New HostExample.HostContext())
                     AddHandler pane.InitializationFailed, Sub(s, message) failure = message
                     form.Controls.Add(pane)
                     ' The form is shown so the pane starts initializing. The failure arrives
                     ' asynchronously, hence the wait that follows.
                     form.Show()
                     Await WaitForAsync(Function() failure IsNot Nothing)
                     ' The test uses Contains rather than Equal because the label may surround the
                     ' failure message with other text.
                     Assert.Contains(failure, pane.Controls.OfType(Of Label)().Single().Text)
                 End Using
             End Function)
    End Sub
End Class
