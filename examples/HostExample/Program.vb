''' <summary>
''' Stands for the Office host: it hands the library a context and its task panes, and has a row of
''' buttons like an add-in's ribbon, one per entry point of the library.
''' </summary>
Public Module Program
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New HostForm())
    End Sub
End Module

Public Class HostContext
    Implements ISharedContext
    Public Property RDV As String = "Word" Implements ISharedContext.RDV
    Public Property INI_LiteLLMTranscriptionModel As String Implements ISharedContext.INI_LiteLLMTranscriptionModel
    Public Property INI_LiteLLMTextToSpeechModel As String Implements ISharedContext.INI_LiteLLMTextToSpeechModel
    Public Property INI_DictationCadence As String Implements ISharedContext.INI_DictationCadence
End Class

Public Class HostForm
    Inherits Form

    Private ReadOnly _context As ISharedContext = New HostContext()
    Private ReadOnly _ribbon As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
    Private ReadOnly _status As New Label With {.Dock = DockStyle.Bottom, .Height = 24}
    ''' <summary>Stands for the document.</summary>
    Private ReadOnly _document As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Text = "Host example"
        ClientSize = New Size(1000, 650)
        Controls.Add(_document)
        Controls.Add(_ribbon)
        Controls.Add(_status)
        AddHandler Load, Sub(s, e) OnHostLoad()
    End Sub

    Private Sub OnHostLoad()
        UiThread.Initialize()
        LocalPreferences.Apply(_context)
        AppSession.OfficePluginService = OfficeSettingsCatalog.ServiceFromRDV(_context.RDV)
        SharedMethods.TaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(Me)
        TranscriptionPaneManager.ActiveWindowResolver = Function() Me
        TranscriptionPaneHostOptions.InsertCallback = Sub(text) _document.SelectedText = text

        ' The chat pane is made hidden, with the host's part of a turn: the context block and the answer's edit commands.
        Dim chat = CopilotPaneManager.Show(_context)
        chat.BuildContextPrefix = Function(text) If(chat.IncludeSelection, _document.SelectedText, If(chat.IncludeDocument, _document.Text, Nothing))
        chat.ExecuteCommands = AddressOf ApplyEditCommands
        CopilotPaneManager.Hide()

        ' A press of Sign in is an explicit prompt: it shows the dialog after an earlier cancel too.
        AddButton("Sign in", Async Sub() ShowStatus(If(Await AppSession.PromptForSignInAfterAuthenticationFailureAsync(), "Signed in", "Not signed in")))
        AddButton("Sign out", Async Sub()
                                  Try
                                      Await AppSession.SignOutAsync()
                                      ShowStatus("Signed out")
                                  Catch ex As Exception
                                      ' The local session is cleared all the same.
                                      ShowStatus("Signed out here; the server was not told: " & ex.Message)
                                  End Try
                              End Sub)
        AddButton("Chat", Sub() CopilotPaneManager.Toggle(_context))
        AddButton("Ask chat", Sub() CopilotPaneManager.Show(_context)?.SendUserMessageWithModel(Nothing, If(_document.SelectionLength > 0, _document.SelectedText, _document.Text)))
        AddButton("Transcription", Sub() TranscriptionPaneManager.Toggle(_context))
        AddButton("Dictation", Sub() DictationManager.Start(_context, Sub(text) _document.SelectedText = text))
        AddButton("Read aloud", Async Sub() ShowStatus((Await ReadAloudService.ToggleReadAloudAsync(_context, _document.SelectedText)).Message))
        AddButton("Writing styles", Async Sub()
                                        ' The store falls back to its cache when the server can't be used: the window is then read-only.
                                        Dim live = Await WritingStyleStore.EnsureLoadedAsync()
                                        Using styles As New WritingStyleManagerForm(Not live)
                                            styles.ShowDialog(Me)
                                        End Using
                                    End Sub)
        AddButton("Web-pane test", Sub() WebPaneBootstrapTest.Show())
    End Sub

    ''' <summary>Runs an answer's edit commands on the text box: each payload replaces the selection, or the whole text when nothing is selected.</summary>
    Private Sub ApplyEditCommands(response As String)
        For Each edit In LLMEditCommands.Parse(response)
            If _document.SelectionLength = 0 Then _document.SelectAll()
            _document.SelectedText = edit.Payload
        Next
    End Sub

    Private Sub ShowStatus(message As String)
        _status.Text = message
    End Sub

    Private Sub AddButton(caption As String, onClick As Action)
        Dim button As New Button With {.Text = caption, .AutoSize = True}
        AddHandler button.Click, Sub(s, e) onClick()
        _ribbon.Controls.Add(button)
    End Sub
End Class
