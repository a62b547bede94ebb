Imports System.Net.Http
Imports System.Reflection

''' <summary>
''' The chat pane through its control and session, against the backend stand-in (whose answer is the
''' user's message; "#" lines of the message stand for the model's decisions, see ChatRoutes.vb).
''' </summary>
Public Class ChatPaneTests

    Private Shared Async Function SignInAsync() As Task
        TestHost.EnsureBackend()
        If Not AppSession.Auth.IsAuthenticated Then
            Dim tokens = JObject.Parse(Await AppSession.Auth.LoginAsync("ada@example.test", "correct horse"))
            AppSession.Auth.SetDirectLoginToken(tokens.Value(Of String)("access_token"), tokens.Value(Of String)("refresh_token"))
        End If
        Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))
    End Function

    ''' <summary>A signed-in pane with its own session (a context of its own).</summary>
    Private Shared Async Function NewPaneAsync() As Task(Of (Pane As GeneralChatPaneControl, Session As ChatSession))
        Await SignInAsync()
        Dim context As New HostContext()
        Return (New GeneralChatPaneControl(context), SessionRegistry.GetChatSession(context))
    End Function

    ''' <summary>Runs the pane's send of the composer text and waits for the turn to end.</summary>
    Private Shared Function SendAsync(pane As GeneralChatPaneControl, text As String) As Task
        Return DirectCast(GetType(GeneralChatPaneControl).GetMethod("OnSend", BindingFlags.NonPublic Or BindingFlags.Instance).
                          Invoke(pane, New Object() {text, Nothing}), Task)
    End Function

    ''' <summary>Delivers a message of the page to the pane, as WebView2 would.</summary>
    Private Shared Sub FromPage(pane As WebPaneHost, json As String)
        GetType(WebPaneHost).GetMethod("ReceiveMessage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pane, New Object() {json})
    End Sub

    Private Shared Async Function WaitForAsync(condition As Func(Of Boolean)) As Task
        Dim watch = Stopwatch.StartNew()
        While Not condition() AndAlso watch.Elapsed < TimeSpan.FromSeconds(15)
            Await Task.Delay(50)
        End While
        Assert.True(condition(), "timed out")
    End Function

    Private Shared Function Answers(session As ChatSession) As List(Of String)
        Return session.Messages.Where(Function(m) m.Role = ChatSession.AssistantRole).Select(Function(m) m.Content).ToList()
    End Function

    ''' <summary>The messages the stand-in stored for the session.</summary>
    Private Shared Async Function StoredAsync(session As ChatSession) As Task(Of List(Of JObject))
        Using request As New HttpRequestMessage(HttpMethod.Get, AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client/copilot/chat-sessions/" & session.SessionId & "/messages")
            Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(request)
                Return JObject.Parse(Await response.Content.ReadAsStringAsync())("items").OfType(Of JObject)().ToList()
            End Using
        End Using
    End Function

    <Fact>
    Public Async Function MessageFromHostIsStreamedIntoTranscriptAndPersisted() As Task
        Dim chat = Await NewPaneAsync()
        Dim chunks As New List(Of String)()
        AddHandler chat.Session.StreamChunk, Sub(s, e)
                                                 SyncLock chunks
                                                     chunks.Add(e.FullText)
                                                 End SyncLock
                                             End Sub
        chat.Pane.SendUserMessageWithModel("chat-large", "Hello there, dear friend")
        Await WaitForAsync(Function() Answers(chat.Session).Count = 1)

        Assert.Equal("chat-large", chat.Session.SelectedModelId)
        Assert.Equal({"user", "assistant"}, chat.Session.Messages.Select(Function(m) m.Role))
        Assert.Equal("Hello there, dear friend", Answers(chat.Session)(0))
        Assert.True(chunks.Count > 1)
        Assert.Equal("Hello there, dear friend", chunks.Last())
        Dim stored = Await StoredAsync(chat.Session)
        Assert.Contains(stored, Function(m) m.Value(Of String)("sender") = "Machine" AndAlso m.Value(Of String)("text") = "Hello there, dear friend")
    End Function

    <Theory>
    <InlineData(True, "Where to go? Oslo", "Oslo")>
    <InlineData(False, "Bergen in May", "Bergen in May")>
    Public Async Function QuestionParksTurnAndAnswerResumesIt(byCard As Boolean, userBubble As String, resumed As String) As Task
        Dim chat = Await NewPaneAsync()
        Await SendAsync(chat.Pane, "Plan a trip" & vbLf & "#ask Where to go? | Rome | Oslo")
        Assert.Equal({"Plan a trip"}, Answers(chat.Session))

        If byCard Then
            FromPage(chat.Pane, "{""type"":""question-answer"",""answers"":[{""questionId"":""q1"",""optionIds"":[""o2""]}]}")
        Else
            chat.Pane.SendUserMessageWithModel(Nothing, "Bergen in May")
        End If
        Await WaitForAsync(Function() Answers(chat.Session).Count = 2)
        Assert.Equal(userBubble, chat.Session.Messages(2).Content)
        Assert.Equal(resumed, Answers(chat.Session)(1))
    End Function

    <Theory>
    <InlineData("#cut", "Chat_StreamInterrupted")>
    <InlineData("#cancel", "Chat_GenerationStopped")>
    <InlineData("#error quota used up", "Chat_StreamFailed")>
    Public Async Function UnfinishedTurnKeepsPartialAnswerWithNotice(directive As String, noticeKey As String) As Task
        Dim chat = Await NewPaneAsync()
        Await SendAsync(chat.Pane, "one two three four" & vbLf & directive)
        Dim notice = String.Format(Loc.Get(noticeKey), "quota used up")
        Assert.Equal({"one two" & Environment.NewLine & Environment.NewLine & notice}, Answers(chat.Session))
        Assert.Contains(Await StoredAsync(chat.Session), Function(m) m.Value(Of String)("text") = Answers(chat.Session)(0))
    End Function

    <Fact>
    Public Async Function StopFromPageKeepsWhatArrived() As Task
        Dim chat = Await NewPaneAsync()
        AddHandler chat.Session.StreamChunk, Sub(s, e) FromPage(chat.Pane, "{""type"":""stop""}")
        Await SendAsync(chat.Pane, String.Join(" ", Enumerable.Range(1, 400)))
        Dim answer = Answers(chat.Session).Single()
        Assert.StartsWith("1", answer)
        Assert.EndsWith(Environment.NewLine & Environment.NewLine & Loc.Get("Chat_GenerationStopped"), answer)
        Assert.DoesNotContain("400", answer)
    End Function

    <Fact>
    Public Async Function GeneratedFileIsDownloadedAndListed() As Task
        Dim chat = Await NewPaneAsync()
        Dim name = "report-" & Guid.NewGuid().ToString("N") & ".txt"
        Await SendAsync(chat.Pane, "Quarterly figures" & vbLf & "#file " & name)
        Dim saved = Path.Combine(DownloadLocation.EnsureFolder(), name)
        Try
            Assert.Equal("Quarterly figures", File.ReadAllText(saved))
            Assert.Equal("Quarterly figures" & vbLf & vbLf & "**" & Loc.Get("Chat_GeneratedFilesHeading") & "**" & vbLf &
                         "- " & String.Format(Loc.Get("Chat_GeneratedFileSaved"), name, saved), Answers(chat.Session).Single())
        Finally
            File.Delete(saved)
        End Try
    End Function

    <Theory>
    <InlineData("http://files.example.invalid/a.txt", "a", GeneratedFileDownloadStatus.CrossOrigin)>
    <InlineData("//files.example.invalid/a.txt", "a", GeneratedFileDownloadStatus.CrossOrigin)>
    <InlineData("", "", GeneratedFileDownloadStatus.InvalidUrl)>
    <InlineData("", "no-such-file", GeneratedFileDownloadStatus.Failed)>
    Public Async Function GeneratedFileOutsideBackendOrMissingIsRefused(url As String, id As String, expected As GeneratedFileDownloadStatus) As Task
        Await SignInAsync()
        Dim results = Await GeneratedFileSaver.SaveAllAsync({New ChatStreamFile With {.Id = id, .FileName = "a.txt", .DownloadUrl = url}})
        Assert.Equal(expected, results.Single().Status)
        Assert.Null(results.Single().SavedPath)
    End Function

    <Fact>
    Public Async Function SourcesAreListedUnderTheAnswer() As Task
        Dim chat = Await NewPaneAsync()
        Await SendAsync(chat.Pane, "See the handbook" & vbLf & "#source Staff handbook")
        Assert.Equal("See the handbook" & vbLf & vbLf & "**" & Loc.Get("Chat_SourcesHeading") & "**" & vbLf & "- Staff handbook",
                     Answers(chat.Session).Single())
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Async Function EditCommandsAreStrippedAndHandedToHost(withPreview As Boolean) As Task
        Dim chat = Await NewPaneAsync()
        Dim executed As New List(Of String)()
        chat.Pane.ExecuteCommands = Sub(response) executed.Add(response)
        If withPreview Then
            chat.Pane.BuildEditPreview = Function(response) New EditPreviewBundle With {
                .RawResponse = response, .Items = New List(Of EditPreviewItem) From {New EditPreviewItem With {.Kind = "replace", .Before = "teh", .After = "the"}}}
        End If
        Dim raw = "Fixed it. [cmd:replace find=""teh""]the[/cmd]"
        Await SendAsync(chat.Pane, raw)

        Assert.Equal("Fixed it.", Answers(chat.Session).Single())
        If withPreview Then
            Assert.Empty(executed)
            FromPage(chat.Pane, "{""type"":""edit-preview-answer"",""accept"":true}")
            Assert.Equal(Loc.Get("Chat_EditPreview_Applied"), Answers(chat.Session).Last())
        End If
        Assert.Equal({raw}, executed)
    End Function

    <Theory>
    <InlineData("A [cmd:insert at=""end""]x[/cmd] B", "A  B", 1)>
    <InlineData("Done. [cmd:replace find=""a""]b", "Done.", 0)>
    <InlineData("[cmd:delete/]", "", 0)>
    Public Sub EditCommandsParseCompleteOnesAndStripUnclosedOnes(text As String, shown As String, complete As Integer)
        Assert.Equal(shown, LLMEditCommands.StripCommands(text))
        Dim commands = LLMEditCommands.Parse(text)
        Assert.Equal(complete, commands.Count)
        If complete = 1 Then Assert.Equal({"insert", "x", "end"}, {commands(0).Action, commands(0).Payload, commands(0).GetAttr("AT")})
    End Sub

    <Fact>
    Public Sub PanesOfTwoWindowsKeepTwoSessionsAndOneWindowOne()
        Dim context As New HostContext()
        Dim first As New Object()
        Dim second As New Object()
        Using host As New Form()
            Dim previous = SharedMethods.TaskPanes
            SharedMethods.TaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(host)
            Try
                Dim firstPane = CopilotPaneManager.Show(context, first)
                Dim secondPane = CopilotPaneManager.Show(context, second)
                Assert.Same(firstPane, CopilotPaneManager.Show(context, first))
                Assert.NotSame(firstPane, secondPane)
                Assert.Same(second, secondPane.HostWindow)
                Assert.Equal(2, SharedMethods.TaskPanes.Count)
            Finally
                SharedMethods.TaskPanes = previous
            End Try
        End Using
        Assert.Same(SessionRegistry.GetChatSession(context, first), SessionRegistry.GetChatSession(context, first))
        Assert.NotSame(SessionRegistry.GetChatSession(context, first), SessionRegistry.GetChatSession(context, second))
    End Sub

    <Fact>
    Public Sub PaneWithoutWebView2ReportsItAndStillWorks()
        Dim failure As String = Nothing
        Using form As New Form()
            Dim pane As New GeneralChatPaneControl(New HostContext())
            AddHandler pane.InitializationFailed, Sub(s, message) failure = message
            form.Controls.Add(pane)
            form.Show()
            Dim watch = Stopwatch.StartNew()
            While failure Is Nothing AndAlso watch.Elapsed < TimeSpan.FromSeconds(10)
                Application.DoEvents()
                Thread.Sleep(20)
            End While
            Assert.NotNull(failure)
            Assert.Contains(failure, pane.Controls.OfType(Of Label)().Single().Text)
        End Using
    End Sub
End Class
