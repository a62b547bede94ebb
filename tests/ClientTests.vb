''' <summary>The prompt library, Office completions and the LiteLLM proxy against the stand-in.</summary>
Public Class ClientTests

    <Fact>
    Public Async Function ListsTheChatPromptsAndTheFolders() As Task
        Assert.True(Await SignInAsync())
        Dim client As New PromptsClient()

        ' Without filters both prompts come back. Searching "reply" matches only the polite reply,
        ' and folder 2 holds only Proofread.
        Assert.Equal({"Polite reply", "Proofread"}, (Await client.GetMyPromptsAsync()).Select(Function(p) p.Name))
        Dim found = (Await client.GetMyPromptsAsync(search:="reply")).Single()
        Assert.Equal(1, found.FolderId)
        Assert.Equal("Write a polite reply to {{letter}}.", found.TemplateText)
        ' The variables schema supplies the label for the {{letter}} slot in the template.
        Assert.Equal("Letter", found.VariablesSchema.Single().Label)
        Assert.Equal("Proofread", (Await client.GetMyPromptsAsync(folderId:=2)).Single().Name)
        Assert.Equal({"Letters", "Reviews"}, (Await client.GetPromptFoldersAsync()).Select(Function(f) f.Name))
    End Function

    <Fact>
    Public Async Function AnOfficeCompletionAnswersTheTextSent() As Task
        Assert.True(Await SignInAsync())
        Dim request As New OfficeCompletionRequest() With {.Action = "proofread", .Text = "Helo world"}

        Dim result = Await New OfficeCompletionsClient().CompleteAsync(request)

        Assert.True(result.Succeeded, result.ErrorMessage)
        Assert.Equal("Helo world", result.Text)
        ' The request names no model, and the result reports the label of the model the backend
        ' used.
        Assert.Equal("chat-small", result.ModelLabel)
    End Function

    <Fact>
    Public Async Function ARefusedOfficeCompletionGivesTheServersReason() As Task
        Assert.True(Await SignInAsync())
        ' An empty Service makes the backend answer 422. The client passes the status and the
        ' server's message through in the result instead of throwing.
        Dim request As New OfficeCompletionRequest() With {.Service = "", .Action = "proofread", .Text = "x"}

        Dim result = Await New OfficeCompletionsClient().CompleteAsync(request)

        Assert.False(result.Succeeded)
        Assert.Equal(422, result.StatusCode)
        Assert.Equal("service and action are required", result.ErrorMessage)
    End Function

    <Theory>
    <InlineData("chat-large", True, "hello proxy")>
    <InlineData("no-such-model", False, "Unknown model: no-such-model")>
    Public Async Function TheProxyAnswersTheUsersMessageWithTheModelAsked(model As String, succeeds As Boolean, expected As String) As Task
        Assert.True(Await SignInAsync())

        Dim result = Await New LiteLLMProxyChatClient().CompleteAsync("Be brief.", "hello proxy", model)

        Assert.Equal(succeeds, result.Succeeded)
        Assert.Equal(expected, If(succeeds, result.Text, result.ErrorMessage))
        ' LastUsedModel records the requested model even when the backend refuses it.
        Assert.Equal(model, AppSession.LastUsedModel)
    End Function

End Class
