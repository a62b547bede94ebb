''' <summary>
''' The transcription pane: the saved recordings (kept current through AudioRecordingsWatcher), a new
''' recording through DictationManager, transcription of the selected one through
''' AudioTranscriptionService, its text and segment times, insertion into the document through
''' TranscriptionPaneHostOptions.InsertCallback, and rename, delete and edit of a recording.
''' </summary>
Public Class TranscriptionPaneControl
    Inherits UserControl

    Private ReadOnly _context As ISharedContext
    Private ReadOnly _models As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    ''' <summary>
    ''' FormattingEnabled must stay True: without it the Format handler below is not raised and each
    ''' item would show as the AudioRecording's ToString.
    ''' </summary>
    Private ReadOnly _recordings As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .FormattingEnabled = True}
    Private ReadOnly _title As New TextBox With {.Dock = DockStyle.Fill}
    Private ReadOnly _transcript As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Private ReadOnly _segments As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly _status As New Label With {.Dock = DockStyle.Fill, .AutoSize = True}
    Private ReadOnly _recordButton As Button = BrandTheme.PrimaryButton(Loc.Get("Transcription_Record"))
    Private ReadOnly _transcribeButton As Button = BrandTheme.SecondaryButton(Loc.Get("Mode_Transcribe"))
    Private ReadOnly _deleteButton As Button = BrandTheme.SecondaryButton(Loc.Get("Audio_Delete"))
    Private ReadOnly _renameButton As Button = BrandTheme.SecondaryButton(Loc.Get("Audio_Rename"))
    Private ReadOnly _insertButton As Button = BrandTheme.PrimaryButton(Loc.Get("Transcription_Insert"))
    ''' <summary>
    ''' Kept in a field so Dispose can pass Unsubscribe the same delegate instance that was
    ''' subscribed; a new lambda written there would not be equal to this one, and the pane would
    ''' stay subscribed.
    ''' </summary>
    Private ReadOnly _onRecordingsChanged As EventHandler = Sub(s, e) ReloadRecordings()
    ''' <summary>The recording whose transcript the text box holds; edits are saved to it.</summary>
    Private _shown As AudioRecording

    Public Sub New(context As ISharedContext)
        _context = context
        ' The first column sizes to its content (labels, the Rename button) and the second takes
        ' all remaining width; a row that AddRow receives with one cell spans both columns.
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(BrandTheme.GapTight)}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        AddRow(grid, New RowStyle(SizeType.AutoSize), New Label With {.Text = Loc.Get("Dictation_ModelLabel"), .AutoSize = True, .Anchor = AnchorStyles.Left}, _models)
        AddRow(grid, New RowStyle(SizeType.AutoSize), ButtonRow(_recordButton, _transcribeButton, _deleteButton))
        AddRow(grid, New RowStyle(SizeType.Absolute, 150), _recordings)
        AddRow(grid, New RowStyle(SizeType.AutoSize), _renameButton, _title)
        ' The transcript row is the only percentage row, so it absorbs all height that the
        ' auto-sized and fixed rows leave over.
        AddRow(grid, New RowStyle(SizeType.Percent, 100), _transcript)
        AddRow(grid, New RowStyle(SizeType.Absolute, 130), _segments)
        AddRow(grid, New RowStyle(SizeType.AutoSize), ButtonRow(_insertButton))
        AddRow(grid, New RowStyle(SizeType.AutoSize), _status)
        Controls.Add(grid)

        ' ReloadRecordings fills the list with AudioRecording objects only, so this cast holds for
        ' every item. The shown text is the title, three spaces, then the formatted duration.
        AddHandler _recordings.Format, Sub(s, e)
                                           Dim rec = DirectCast(e.ListItem, AudioRecording)
                                           e.Value = rec.DisplayTitle & "   " & rec.FormattedDuration
                                       End Sub
        AddHandler _recordings.SelectedIndexChanged, Sub(s, e) ShowSelected()
        ' SelectionChangeCommitted fires only when the user picks a model, not when SelectedIndex
        ' is set in code. This is why RefreshModelsAsync writes the setting itself after choosing
        ' a model.
        AddHandler _models.SelectionChangeCommitted, Sub(s, e) _context.INI_LiteLLMTranscriptionModel = TryCast(_models.SelectedItem, String)
        ' Record creates no list item here; it hands ReloadRecordings to DictationManager as the
        ' callback.
        AddHandler _recordButton.Click, Sub(s, e) DictationManager.StartForRecording(_context, Nothing, AddressOf ReloadRecordings)
        AddHandler _transcribeButton.Click, Sub(s, e) TranscribeSelectedAsync()
        AddHandler _renameButton.Click, Sub(s, e) RenameSelected()
        AddHandler _deleteButton.Click, Sub(s, e) DeleteSelected()
        AddHandler _insertButton.Click, Sub(s, e) InsertTranscript()
        ' Edits are saved when focus leaves the box. Because the box loses focus before the list
        ' changes its selection, the save still targets _shown, the recording the text came from.
        AddHandler _transcript.Leave, Sub(s, e) SaveEditedTranscript()
        BrandTheme.Apply(Me)

        ' The subscription is made first, then one explicit load. That load selects the first
        ' recording, or calls ShowSelected directly for an empty list, so the fields and buttons
        ' start in a consistent state.
        AudioRecordingsWatcher.Subscribe(_onRecordingsChanged)
        ReloadRecordings()
    End Sub

    ''' <summary>The lists have fixed heights: Mono's ListBox fails to paint when squeezed below one item.</summary>
    Private Shared Sub AddRow(grid As TableLayoutPanel, height As RowStyle, ParamArray cells As Control())
        grid.RowStyles.Add(height)
        For Each cell In cells
            grid.Controls.Add(cell)
        Next
        If cells.Length = 1 Then grid.SetColumnSpan(cells(0), 2)
    End Sub

    Private Shared Function ButtonRow(ParamArray buttons As Button()) As FlowLayoutPanel
        Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True}
        row.Controls.AddRange(buttons)
        Return row
    End Function

    Private ReadOnly Property SelectedRecording As AudioRecording
        Get
            Return TryCast(_recordings.SelectedItem, AudioRecording)
        End Get
    End Property

    ''' <summary>Fills the model list from the session's transcription models, signing in silently when needed.</summary>
    Public Async Function RefreshModelsAsync() As Task
        Try
            ' Sign-in failures are swallowed. The model list is read from the session whatever
            ' happened, and a Nothing list counts as empty.
            Await AppSession.EnsureAuthenticatedAsync(allowPrompt:=False)
        Catch
        End Try
        Dim models = If(AppSession.LiteLLMTranscriptionModels, New List(Of String)())
        _models.Items.Clear()
        For Each m In models
            _models.Items.Add(m)
        Next
        If models.Count = 0 Then
            _status.Text = Loc.Get("Transcription_StatusNoModels")
            Return
        End If
        ' Clears the status only when it still holds this method's own "no models" text, so other
        ' messages survive a refresh.
        If _status.Text = Loc.Get("Transcription_StatusNoModels") Then _status.Text = ""
        ' The stored choice is matched without regard to case. Example: models {"whisper-1",
        ' "other"} with setting "WHISPER-1" give index 0. A setting not in the list gives -1,
        ' which Math.Max turns into 0, the first model. The next line then stores that model, so
        ' the setting always names the model shown.
        Dim preferred = models.FindIndex(Function(m) String.Equals(m, _context.INI_LiteLLMTranscriptionModel, StringComparison.OrdinalIgnoreCase))
        _models.SelectedIndex = Math.Max(0, preferred)
        _context.INI_LiteLLMTranscriptionModel = models(_models.SelectedIndex)
    End Function

    ''' <summary>Lists the saved recordings, newest first, keeping the selected one selected.</summary>
    Private Sub ReloadRecordings()
        ' A reload after disposal returns at once and touches no disposed control.
        If IsDisposed Then Return
        ' The Id is taken before Items.Clear, which drops the selection. It is used to find the
        ' same recording in the fresh list.
        Dim selectedId = SelectedRecording?.Id
        Dim all = AudioRecordingRepository.GetAll()
        _recordings.BeginUpdate()
        _recordings.Items.Clear()
        _recordings.Items.AddRange(all.ToArray())
        _recordings.EndUpdate()
        ' With no items, no SelectedIndex is set and no SelectedIndexChanged can be relied on.
        ' ShowSelected is therefore called directly; it blanks the fields and disables the
        ' buttons.
        If all.Count = 0 Then
            _status.Text = Loc.Get("Audio_EmptyState")
            ShowSelected()
        Else
            ' FindIndex gives -1 when the old recording is gone or nothing was selected; Math.Max
            ' then selects the first one. Setting the index raises SelectedIndexChanged, and that
            ' calls ShowSelected.
            _recordings.SelectedIndex = Math.Max(0, all.FindIndex(Function(rec) rec.Id = selectedId))
        End If
    End Sub

    Private Sub ShowSelected()
        Dim rec = SelectedRecording
        ' _shown changes only here. SaveEditedTranscript writes to this recording, not to whatever
        ' is selected when it runs.
        _shown = rec
        _title.Text = If(rec?.DisplayTitle, "")
        _transcript.Text = If(rec?.Transcription, "")
        _segments.Items.Clear()
        If rec?.Segments IsNot Nothing Then
            For Each segment In rec.Segments
                ' Each line reads "start – end", three spaces, then the text. Segments are shown
                ' only; editing the transcript does not change them.
                _segments.Items.Add($"{segment.StartTimestamp} – {segment.EndTimestamp}   {segment.Text}")
            Next
        End If
        ' Insert is left out of this loop: it stays enabled, and InsertTranscript checks for empty
        ' text itself.
        For Each button In {_transcribeButton, _renameButton, _deleteButton}
            button.Enabled = rec IsNot Nothing
        Next
    End Sub

    Private Async Sub TranscribeSelectedAsync()
        Dim rec = SelectedRecording
        If rec Is Nothing Then Return
        ' The button is disabled for the whole upload so a second click cannot start the same job.
        ' The service's Nothing result covers a job started elsewhere.
        _transcribeButton.Enabled = False
        _status.Text = Loc.Get("Transcription_StatusUploading")
        Try
            Dim result = Await AudioTranscriptionService.TranscribeWithSegmentsAsync(rec, _context)
            ' Nothing: this recording is already being transcribed.
            If result Is Nothing Then Return
            ' The fields are redrawn only when the recording is still the selected one. If the
            ' user moved on meanwhile, the other recording's view is left alone.
            If SelectedRecording Is rec Then ShowSelected()
            _status.Text = Loc.Get(If(String.IsNullOrWhiteSpace(result.Text), "Transcription_StatusEmpty", "Transcription_StatusComplete"))
        Catch ex As Exception
            _status.Text = String.Format(Loc.Get("Transcription_ErrFailed"), ex.Message)
        Finally
            ' This also runs after the early Return for a Nothing result. It re-enables the button
            ' only if something is selected now.
            _transcribeButton.Enabled = SelectedRecording IsNot Nothing
        End Try
    End Sub

    Private Sub RenameSelected()
        Dim rec = SelectedRecording
        If rec Is Nothing Then Return
        Try
            ' The title is trimmed before saving. The list is reloaded even after a failure, so it
            ' shows what the repository holds.
            AudioRecordingRepository.Rename(rec.Id, _title.Text.Trim())
        Catch ex As Exception
            _status.Text = String.Format(Loc.Get("Audio_ErrSaveFailed"), ex.Message)
        End Try
        ReloadRecordings()
    End Sub

    Private Sub DeleteSelected()
        Dim rec = SelectedRecording
        If rec Is Nothing Then Return
        ' Any answer other than 1, including closing the box, cancels the delete.
        If SharedMethods.ShowCustomYesNoBox(Loc.Get("Audio_DeleteConfirm"), Loc.Get("Common_Delete"), Loc.Get("Common_Cancel"),
                                           Loc.Get("Transcription_DialogTitle"), Nothing, "", Nothing, Nothing, False, False,
                                           BrandTheme.MessageSeverity.Warning) <> 1 Then Return
        AudioRecordingRepository.Delete(rec.Id)
        ReloadRecordings()
    End Sub

    ''' <summary>A transcript edited by hand is kept with its recording.</summary>
    Private Sub SaveEditedTranscript()
        ' A Nothing transcript counts as "", so an untouched empty box never triggers a write.
        If _shown Is Nothing OrElse _transcript.Text = If(_shown.Transcription, "") Then Return
        Try
            AudioRecordingRepository.UpdateTranscription(_shown.Id, _transcript.Text)
            ' The in-memory copy is updated only after the repository accepts the text. After a
            ' failed save the box still differs from it, and the next Leave tries again.
            _shown.Transcription = _transcript.Text
        Catch ex As Exception
            _status.Text = String.Format(Loc.Get("Audio_ErrSaveFailed"), ex.Message)
        End Try
    End Sub

    Private Sub InsertTranscript()
        ' Saving first means the inserted text is also the text stored with the recording.
        SaveEditedTranscript()
        If String.IsNullOrWhiteSpace(_transcript.Text) Then Return
        Dim insert = TranscriptionPaneHostOptions.InsertCallback
        ' No callback means no target is registered; the user sees a status message instead of an
        ' exception.
        If insert Is Nothing Then
            _status.Text = Loc.Get("Transcription_ErrNoTarget")
            Return
        End If
        Try
            insert(_transcript.Text)
        Catch ex As Exception
            _status.Text = String.Format(Loc.Get("Transcription_ErrInsertFailed"), ex.Message)
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Unsubscribing with the stored delegate stops the watcher from calling ReloadRecordings
        ' on this pane after disposal.
        If disposing Then AudioRecordingsWatcher.Unsubscribe(_onRecordingsChanged)
        MyBase.Dispose(disposing)
    End Sub
End Class
