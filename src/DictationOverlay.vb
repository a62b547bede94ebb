''' <summary>
''' The small always-on-top window of a running dictation: the model, language and pace choices, the
''' microphone level, the status and the stop button. Choice changes made by the user are raised as
''' events; DictationManager restarts the session with them.
''' </summary>
Public Class DictationOverlay
    Inherits Form

    ''' <summary>
    ''' The order of this table is the order of the pace box's items, so SetCadenceSteps and
    ''' SelectedCadenceStep both turn an item index into a step through it. The Medium alias has the
    ''' same value as Seconds2, so a stored Medium step selects the balanced item.
    ''' </summary>
    Private Shared ReadOnly CadenceChoices As (Cadence As DictationCadenceStep, Key As String)() = {
        (DictationCadenceStep.Seconds1, "Dictation_CadenceFaster"),
        (DictationCadenceStep.Seconds2, "Dictation_CadenceBalanced"),
        (DictationCadenceStep.Seconds4, "Dictation_CadenceMoreAccurate")
    }

    ''' <summary>
    ''' DropDownList lets the user pick only listed items, so SelectedItem is always one of the
    ''' strings SetModels added, or Nothing.
    ''' </summary>
    Private ReadOnly _model As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private ReadOnly _language As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private ReadOnly _cadence As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private ReadOnly _level As New ProgressBar With {.Dock = DockStyle.Fill, .Maximum = 100, .Height = 10}
    Private ReadOnly _status As New Label With {.Dock = DockStyle.Fill, .AutoSize = True}
    ''' <summary>
    ''' This array runs parallel to the language box: item i shows the display name and
    ''' _languageCodes(i) holds its code. Until SetLanguages runs it is empty, so
    ''' SelectedLanguageCode then returns "".
    ''' </summary>
    Private _languageCodes As String() = {}

    ''' <summary>
    ''' None of these events carries data. Handlers read SelectedModel, SelectedLanguageCode or
    ''' SelectedCadenceStep after the event.
    ''' </summary>
    Public Event StopRequested As EventHandler
    Public Event ModelChanged As EventHandler
    Public Event LanguageChanged As EventHandler
    Public Event CadenceChanged As EventHandler

    Public Sub New()
        Text = Loc.Get("Dictation_DialogTitle")
        TopMost = True
        ShowInTaskbar = False
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        Font = New Font("Segoe UI", 9.5F)
        ' The fixed tool-window border keeps this client size, so the grid below is laid out for
        ' 320 by 210.
        ClientSize = New Size(320, 210)

        ' Column 0 sizes itself to the longest caption and column 1 takes the rest. The level bar,
        ' the status and the stop button each span both columns on rows of their own.
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(BrandTheme.GapTight)}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        AddRow(grid, Loc.Get("Dictation_ModelLabel"), _model)
        AddRow(grid, Loc.Get("Dictation_LanguageLabel"), _language)
        AddRow(grid, Loc.Get("Dictation_CadenceLabel"), _cadence)
        grid.Controls.Add(_level)
        grid.SetColumnSpan(_level, 2)
        grid.Controls.Add(_status)
        grid.SetColumnSpan(_status, 2)

        Dim stopButton = BrandTheme.PrimaryButton(Loc.Get("Dictation_Stop"))
        stopButton.Anchor = AnchorStyles.None
        AddHandler stopButton.Click, Sub(s, e) RaiseEvent StopRequested(Me, EventArgs.Empty)
        grid.Controls.Add(stopButton)
        grid.SetColumnSpan(stopButton, 2)
        Controls.Add(grid)

        ' Only the user's own choices are reported; the Set* calls below change nothing silently.
        AddHandler _model.SelectionChangeCommitted, Sub(s, e) RaiseEvent ModelChanged(Me, EventArgs.Empty)
        AddHandler _language.SelectionChangeCommitted, Sub(s, e) RaiseEvent LanguageChanged(Me, EventArgs.Empty)
        AddHandler _cadence.SelectionChangeCommitted, Sub(s, e) RaiseEvent CadenceChanged(Me, EventArgs.Empty)
        BrandTheme.Apply(Me)
    End Sub

    ''' <summary>
    ''' The TableLayoutPanel fills its cells left to right. The caption therefore lands in column 0
    ''' and the field in column 1 of the same row, and the pairs stay aligned only because each row
    ''' gets exactly these two controls.
    ''' </summary>
    Private Shared Sub AddRow(grid As TableLayoutPanel, caption As String, field As Control)
        grid.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        grid.Controls.Add(field)
    End Sub

    ''' <summary>
    ''' IndexOf gives -1 for a current model that is not in the list, or for Nothing, and Math.Max
    ''' turns that into 0. For example, models {"a","b"} with current "c" select "a". Setting
    ''' SelectedIndex does not raise SelectionChangeCommitted, so no ModelChanged event follows.
    ''' </summary>
    Public Sub SetModels(models As List(Of String), current As String)
        _model.Items.Clear()
        For Each m In models
            _model.Items.Add(m)
        Next
        _model.SelectedIndex = Math.Max(0, models.IndexOf(current))
    End Sub

    ''' <summary>
    ''' Each entry is (display name, code): Item1 goes into the box and Item2 into _languageCodes at
    ''' the same index. A selectedCode that is not found selects the first entry.
    ''' </summary>
    Public Sub SetLanguages(entries As (String, String)(), selectedCode As String)
        _language.Items.Clear()
        _languageCodes = entries.Select(Function(entry) entry.Item2).ToArray()
        For Each entry In entries
            _language.Items.Add(entry.Item1)
        Next
        _language.SelectedIndex = Math.Max(0, Array.IndexOf(_languageCodes, selectedCode))
    End Sub

    ''' <summary>
    ''' The labels are read from Loc on every call, so calling this again also refreshes their text.
    ''' A step with no entry in the table selects Faster.
    ''' </summary>
    Public Sub SetCadenceSteps(selected As DictationCadenceStep)
        _cadence.Items.Clear()
        For Each choice In CadenceChoices
            _cadence.Items.Add(Loc.Get(choice.Key))
        Next
        _cadence.SelectedIndex = Math.Max(0, Array.FindIndex(CadenceChoices, Function(choice) choice.Cadence = selected))
    End Sub

    ''' <summary>
    ''' Returns Nothing when no model is selected.
    ''' </summary>
    Public ReadOnly Property SelectedModel As String
        Get
            Return TryCast(_model.SelectedItem, String)
        End Get
    End Property

    ''' <summary>
    ''' Reads the code at the selected index of the parallel array, or "" when nothing is selected.
    ''' </summary>
    Public ReadOnly Property SelectedLanguageCode As String
        Get
            Return If(_language.SelectedIndex < 0, "", _languageCodes(_language.SelectedIndex))
        End Get
    End Property

    ''' <summary>
    ''' An unselected box (index -1) is clamped to 0, so it reads as the Seconds1 step.
    ''' </summary>
    Public ReadOnly Property SelectedCadenceStep As DictationCadenceStep
        Get
            Return CadenceChoices(Math.Max(0, _cadence.SelectedIndex)).Cadence
        End Get
    End Property

    ''' <summary>Shows a session state ("listening" while capturing).</summary>
    Public Sub SetStatus(state As String)
        ' Any state other than "listening" leaves the current status text unchanged.
        If state = "listening" Then _status.Text = Loc.Get("Dictation_StatusListening")
    End Sub

    ''' <summary>Shows the microphone level, 0 to 1.</summary>
    Public Sub SetLevel(level As Single)
        ' The level is clamped to 0..1 before it is scaled to the bar's 0..100 range. For example,
        ' 0.42 shows 42, 1.7 shows 100 and -0.2 shows 0.
        _level.Value = CInt(Math.Max(0, Math.Min(1, level)) * 100)
    End Sub

    ''' <summary>Places the window at the lower right of the active window, or of the screen.</summary>
    Public Sub PositionNearActiveWindow()
        ' When the overlay itself is the active form, the screen's working area is used, so the
        ' window is not placed relative to its own bounds.
        Dim active = Form.ActiveForm
        Dim area = If(active IsNot Nothing AndAlso active IsNot Me, active.Bounds, Screen.PrimaryScreen.WorkingArea)
        ' The window's bottom-right corner sits one gap inside the area's corner. For example,
        ' with an area whose right edge is at x=1000 and a window 330 pixels wide, X is 670 minus
        ' the gap.
        Location = New Point(area.Right - Width - BrandTheme.Gap, area.Bottom - Height - BrandTheme.Gap)
    End Sub

    ''' <summary>Closing the window by hand stops the dictation like the stop button.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The base call runs first, so FormClosing handlers run before the stop request. Other
        ' close reasons, such as application exit or Windows shutdown, raise nothing.
        MyBase.OnFormClosing(e)
        If e.CloseReason = CloseReason.UserClosing Then RaiseEvent StopRequested(Me, EventArgs.Empty)
    End Sub
End Class
