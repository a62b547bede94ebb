''' <summary>
''' The read-aloud window: at most one at a time. It shows the state of the reading, the sentence
''' being read, the elapsed time and the model, with pause/resume and stop, and drives
''' <see cref="TextToSpeechPlaybackService"/>. The window is opened and updated on the host's UI
''' thread (<see cref="UiThread"/>) and stays open after the reading ends, showing how it ended,
''' until it is closed or stopped.
''' </summary>
Public NotInheritable Class ReadAloudManager
    ''' <summary>
    ''' Gate guards _active, _startCount and _window together, because Start and Stop may run on any
    ''' thread while the window is built and closed on the UI thread.
    ''' </summary>
    Private Shared ReadOnly Gate As New Object()
    ''' <summary>True from Start until Stop or the window closes; the window itself exists once it is opened on the UI thread.</summary>
    Private Shared _active As Boolean
    ''' <summary>
    ''' Each Start increments this count, so a window build that was posted earlier can tell that a
    ''' newer Start replaced it. For example, Start (count 1), Stop, then Start (count 2) before the
    ''' first post runs: the first post sees 1 ≠ 2 and returns, so only one window is built.
    ''' </summary>
    Private Shared _startCount As Integer
    ''' <summary>
    ''' Stays Nothing until the posted build runs on the UI thread; Stop and OnFormClosed set it
    ''' back to Nothing.
    ''' </summary>
    Private Shared _window As ReadAloudWindow

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property IsActive As Boolean
        Get
            SyncLock Gate
                Return _active
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Text is checked before the model, so an empty text reports NoText even when the model is
    ''' also missing, and neither check marks the manager active. Started is returned before the
    ''' window exists; the reading begins only when the posted action runs.
    ''' </summary>
    Public Shared Function Start(context As ISharedContext, text As String, model As String,
                                 marker As IReadAloudMarker, voice As String) As ReadAloudStartOutcome
        If String.IsNullOrWhiteSpace(text) Then Return ReadAloudStartOutcome.NoText
        If String.IsNullOrWhiteSpace(model) Then Return ReadAloudStartOutcome.NoModel
        Dim thisStart As Integer
        SyncLock Gate
            ' The test and the set happen under one lock, so of two concurrent Starts only one
            ' gets past here.
            If _active Then Return ReadAloudStartOutcome.AlreadyRunning
            _active = True
            _startCount += 1
            thisStart = _startCount
        End SyncLock
        ' The window is built on the UI thread, unless a Stop (or a newer Start) came first.
        OnUiThread(Sub()
                       Dim window As ReadAloudWindow
                       SyncLock Gate
                           ' Checked again under the lock: a Stop that ran between the post and
                           ' this action has cleared _active, so no window is built.
                           If Not _active OrElse thisStart <> _startCount Then Return
                           window = New ReadAloudWindow(context, text, model, marker, voice)
                           _window = window
                       End SyncLock
                       ' Open runs outside the lock, so showing the window and starting playback
                       ' never happen while Gate is held.
                       window.Open()
                   End Sub)
        Return ReadAloudStartOutcome.Started
    End Function

    ''' <summary>
    ''' The window is taken and the shared state cleared in one lock; playback is stopped and the
    ''' window closed outside it. The close runs OnFormClosed, which finds _window no longer set to
    ''' that window and so leaves the shared state alone.
    ''' </summary>
    Public Shared Sub [Stop]()
        Dim window As ReadAloudWindow
        SyncLock Gate
            window = _window
            _window = Nothing
            _active = False
        End SyncLock
        TextToSpeechPlaybackService.Stop()
        ' Close is posted to the UI thread because Stop can be called from any thread.
        If window IsNot Nothing Then OnUiThread(AddressOf window.Close)
    End Sub

    ''' <summary>
    ''' Before UiThread is initialized, the action runs at once on the caller's thread.
    ''' </summary>
    Private Shared Sub OnUiThread(action As Action)
        If UiThread.IsInitialized Then
            UiThread.Post(action)
        Else
            action()
        End If
    End Sub

    Private NotInheritable Class ReadAloudWindow
        Inherits Form

        Private ReadOnly _context As ISharedContext
        Private ReadOnly _text As String
        Private ReadOnly _voice As String
        Private ReadOnly _marker As IReadAloudMarker
        Private ReadOnly _status As New Label With {.Dock = DockStyle.Top, .Height = 28, .Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)}
        Private ReadOnly _sentence As New Label With {.Dock = DockStyle.Fill, .AutoEllipsis = True}
        Private ReadOnly _elapsed As New Label With {.Dock = DockStyle.Bottom, .Height = 26}
        Private ReadOnly _models As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 240}
        ''' <summary>
        ''' The button is sized for the wider of its two captions, because its text switches between
        ''' Pause and Resume.
        ''' </summary>
        Private ReadOnly _pause As BrandRoundedButton = BrandTheme.PrimaryButton(BrandTheme.WidestCaption(Loc.Get("ReadAloud_Pause"), Loc.Get("ReadAloud_Resume")))
        Private ReadOnly _stop As BrandRoundedButton = BrandTheme.SecondaryButton(Loc.Get("ReadAloud_Stop"))
        ''' <summary>
        ''' Every 500 ms while the window is open, the tick refreshes the elapsed time from the
        ''' playback service.
        ''' </summary>
        Private ReadOnly _clock As New Windows.Forms.Timer With {.Interval = 500}
        ''' <summary>Counts the runs started by this window; only the latest one shows how it ended.</summary>
        Private _run As Integer

        Public Sub New(context As ISharedContext, text As String, model As String, marker As IReadAloudMarker, voice As String)
            _context = context
            _text = text
            _voice = voice
            _marker = marker
            Me.Text = Loc.Get("ReadAloud_WindowTitle")
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            StartPosition = FormStartPosition.CenterScreen
            TopMost = True
            ShowInTaskbar = False
            Font = New Font("Segoe UI", 9.5F)
            ClientSize = New Size(460, 230)

            Dim body As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(BrandTheme.EdgePad, BrandTheme.GapTight, BrandTheme.EdgePad, 0)}
            Dim modelRow As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32, .WrapContents = False}
            modelRow.Controls.Add(New Label With {.Text = Loc.Get("ReadAloud_VoiceLabel"), .AutoSize = True, .Margin = New Padding(0, 6, BrandTheme.GapTight, 0)})
            modelRow.Controls.Add(_models)
            body.Controls.AddRange(New Control() {_sentence, _elapsed, modelRow, _status})
            Dim row As New Panel With {.Dock = DockStyle.Bottom, .Height = BrandTheme.ButtonRowHeight}
            row.Controls.AddRange(New Control() {_pause, _stop})
            Controls.Add(body)
            Controls.Add(row)
            BrandTheme.Apply(Me)
            BrandTheme.LayoutButtonRow(row, New Button() {}, New Button() {_pause, _stop})

            ' The requested model is added when AppSession does not list it. Start rejects an
            ' empty model, so the selection below always finds an item.
            For Each available In AppSession.LiteLLMTextToSpeechModels
                _models.Items.Add(available)
            Next
            If Not _models.Items.Contains(model) Then _models.Items.Add(model)
            _models.SelectedItem = model
            ' Pause stays disabled until ShowProgress reports Playing or Paused.
            _pause.Enabled = False
            _pause.Text = Loc.Get("ReadAloud_Pause")
            _status.Text = Loc.Get("ReadAloud_StatusGenerating")
            _elapsed.Text = FormatElapsed(TimeSpan.Zero)

            AddHandler _pause.Click, Sub(s, e)
                                         ' The toggle follows the service's own paused state, not
                                         ' the button's caption.
                                         If TextToSpeechPlaybackService.IsPaused Then TextToSpeechPlaybackService.Resume() Else TextToSpeechPlaybackService.Pause()
                                     End Sub
            ' Stop goes through the manager, so the shared state is cleared before the window
            ' closes.
            AddHandler _stop.Click, Sub(s, e) ReadAloudManager.Stop()
            AddHandler _models.SelectionChangeCommitted, AddressOf OnModelChosen
            AddHandler _clock.Tick, Sub(s, e) _elapsed.Text = FormatElapsed(TextToSpeechPlaybackService.Elapsed)
        End Sub

        ''' <summary>Shows the window and starts reading.</summary>
        Public Sub Open()
            ' The handler is added before the run starts, so early reports are not missed;
            ' OnFormClosed removes it.
            AddHandler TextToSpeechPlaybackService.ProgressChanged, AddressOf OnProgressChanged
            Show()
            _clock.Start()
            Run(Function() TextToSpeechPlaybackService.StartAsync(_text, CStr(_models.SelectedItem), _voice))
        End Sub

        ''' <summary>The chosen model is saved in the context and the text is read again from the start with it.</summary>
        Private Sub OnModelChosen(sender As Object, e As EventArgs)
            Dim model = CStr(_models.SelectedItem)
            ' The choice is written to the context only; the reading then restarts from the first
            ' sentence with the new model.
            If _context IsNot Nothing Then _context.INI_LiteLLMTextToSpeechModel = model
            Run(Function() TextToSpeechPlaybackService.RestartAsync(model))
        End Sub

        ''' <summary>
        ''' Each call takes a new run number, and only the latest run shows its final report. For
        ''' example, when run 1's task ends after a model change has started run 2, its 1 ≠ 2 and
        ''' the result is dropped. An exception from starting or awaiting becomes a Failed report
        ''' carrying the exception's message.
        ''' </summary>
        Private Async Sub Run(start As Func(Of Task(Of ReadAloudProgress)))
            _run += 1
            Dim run = _run
            Dim final As ReadAloudProgress
            Try
                Dim reading = start()
                ' When start returns no task, there is no final report to show.
                If reading Is Nothing Then Return
                final = Await reading
            Catch ex As Exception
                final = New ReadAloudProgress(ReadAloudState.Failed, -1, 0, "", 0, 0, TimeSpan.Zero, ex.Message)
            End Try
            If run = _run Then OnUi(Sub() ShowProgress(final))
        End Sub

        ''' <summary>Progress of a run that was stopped is not shown: the window is closing, or a new run has begun.</summary>
        Private Sub OnProgressChanged(sender As Object, e As ReadAloudProgressEventArgs)
            ' Stopped reports are dropped here and again in ShowProgress.
            If e.Progress.State <> ReadAloudState.Stopped Then OnUi(Sub() ShowProgress(e.Progress))
        End Sub

        Private Sub OnUi(action As Action)
            ' Without a handle, BeginInvoke cannot post, so updates that arrive before the window
            ' is shown or after it is disposed are dropped.
            If IsDisposed OrElse Not IsHandleCreated Then Return
            If InvokeRequired Then
                BeginInvoke(action)
            Else
                action()
            End If
        End Sub

        Private Sub ShowProgress(progress As ReadAloudProgress)
            If IsDisposed OrElse progress.State = ReadAloudState.Stopped Then Return
            _elapsed.Text = FormatElapsed(progress.Elapsed)
            _sentence.ForeColor = BrandPalette.BrandText
            ' Pause is enabled only for Playing and Paused; for Paused the caption reads Resume.
            _pause.Enabled = progress.State = ReadAloudState.Playing OrElse progress.State = ReadAloudState.Paused
            _pause.Text = Loc.Get(If(progress.State = ReadAloudState.Paused, "ReadAloud_Resume", "ReadAloud_Pause"))
            Select Case progress.State
                Case ReadAloudState.Synthesizing
                    _status.Text = Loc.Get("ReadAloud_StatusGenerating")
                Case ReadAloudState.Playing
                    ' SentenceIndex counts from zero and is shown from one: index 2 of 5 shows as
                    ' sentence 3 of 5.
                    _status.Text = String.Format(Loc.Get("ReadAloud_StatusSentence"), progress.SentenceIndex + 1, progress.SentenceCount)
                    _sentence.Text = progress.SentenceText
                    ' The offsets refer to the text passed to Start, which is what the host's
                    ' marker expects.
                    _marker?.Mark(progress.SentenceStart, progress.SentenceLength)
                Case ReadAloudState.Paused
                    _status.Text = Loc.Get("ReadAloud_StatusPaused")
                Case ReadAloudState.Finished
                    _status.Text = Loc.Get("ReadAloud_StatusFinished")
                    ' Finished and Failed clear the marking; Paused keeps the current sentence
                    ' marked.
                    _marker?.Clear()
                Case ReadAloudState.Failed
                    _status.Text = Loc.Get("ReadAloud_StatusFailed")
                    _sentence.Text = String.Format(Loc.Get("ReadAloud_ErrorPrefix"), progress.ErrorMessage)
                    _sentence.ForeColor = BrandPalette.BrandError
                    _marker?.Clear()
            End Select
        End Sub

        Private Shared Function FormatElapsed(elapsed As TimeSpan) As String
            ' The escaped colon is needed in a custom TimeSpan format. Hours are not shown, so 1 h
            ' 05 min reads 05:00.
            Return Loc.Get("ReadAloud_ElapsedLabel") & ": " & elapsed.ToString("mm\:ss")
        End Function

        ''' <summary>Closing the window, by the user or by Stop, ends the reading.</summary>
        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            ' The handler is removed first, so the Stop below cannot push reports into a closing
            ' form.
            RemoveHandler TextToSpeechPlaybackService.ProgressChanged, AddressOf OnProgressChanged
            _clock.Dispose()
            _marker?.Clear()
            SyncLock Gate
                ' State is reset only when this window is still the current one, which keeps a
                ' newer window's state intact after Stop has already cleared it.
                If _window Is Me Then
                    _window = Nothing
                    _active = False
                End If
            End SyncLock
            ' Playback is stopped on every close, whether the user or Stop closed the window.
            TextToSpeechPlaybackService.Stop()
            MyBase.OnFormClosed(e)
        End Sub
    End Class
End Class
