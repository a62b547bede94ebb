Imports System.Collections.Generic
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports LogiksCopilot.Audio
Imports NAudio.Wave

''' <summary>
''' Module-level state allows only one dictation at a time in the process. Every field is reset by
''' CleanupAfterStop, so the next Start begins from defaults.
''' </summary>
Public Module DictationManager

    Private _session As DictationSession
    Private _overlay As DictationOverlay
    Private _insertCallback As Action(Of String)
    Private _uiContext As SynchronizationContext
    Private _stopping As Boolean
    Private _restarting As Boolean
    Private _saveRecordingId As String
    Private _onCompleted As Action

    Private _context As SharedContext.ISharedContext
    Private _deviceIndex As Integer = -1
    Private _cadenceStep As DictationCadenceStep = DictationCadenceStep.Seconds2
    Private _preferenceService As String = ""

    ' Language dropdown backing data. "Auto detect" maps to empty string so the
    ' backend applies its own multilingual fallback.
    Private ReadOnly LanguageEntries As (String, String)() = New (String, String)() {
        ("Auto detect", ""),
        ("English", "en"),
        ("German", "de")
    }

    ''' <summary>
    ''' Lets recording-only starts pass StartCore's null-callback check while discarding transcribed
    ''' text.
    ''' </summary>
    Private ReadOnly NoopInsertCallback As Action(Of String) =
        Sub(ignored As String)
        End Sub

    ''' <summary>
    ''' Begins a dictation session with live-inserting overlay. Resolves the transcription
    ''' model (Office-configured list, with personal first-entry default) and the
    ''' microphone device up front, then shows <see cref="DictationOverlay"/> and starts
    ''' the recording session wired to the overlay + <paramref name="insertCallback"/>.
    ''' </summary>
    Public Sub Start(context As SharedContext.ISharedContext, insertCallback As Action(Of String))
        StartCore(context, insertCallback, saveAsRecording:=False, onCompleted:=Nothing)
    End Sub

    ''' <summary>
    ''' Begins a session dedicated to recording: same as <see cref="Start"/>, but the
    ''' captured audio is archived as a library recording on stop and
    ''' <paramref name="onCompleted"/> fires (on the UI thread) once the session ends. When
    ''' <paramref name="insertCallback"/> is <c>Nothing</c>, transcription is not inserted
    ''' anywhere.
    ''' </summary>
    Public Sub StartForRecording(context As SharedContext.ISharedContext,
                                 insertCallback As Action(Of String),
                                 onCompleted As Action)
        Dim ins As Action(Of String) = If(insertCallback, NoopInsertCallback)
        StartCore(context, ins, saveAsRecording:=True, onCompleted:=onCompleted)
    End Sub

    Private Sub StartCore(context As SharedContext.ISharedContext,
                          insertCallback As Action(Of String),
                          saveAsRecording As Boolean, onCompleted As Action)
        ' A null callback is rejected silently with no message and no state change.
        If insertCallback Is Nothing Then Return

        ' A second start while a session or overlay exists only brings the existing overlay to the
        ' front. It does not queue or replace the running dictation.
        If _session IsNot Nothing OrElse _overlay IsNot Nothing Then
            Try
                _overlay?.Activate()
            Catch
            End Try
            Return
        End If

        _saveRecordingId = If(saveAsRecording, AudioRecordingRepository.NewId(), Nothing)
        _onCompleted = onCompleted

        Dim dlgTitle As String = Loc.Get("Dictation_DialogTitle")

        Dim models As List(Of String) = ResolveModels(context)
        Dim currentModel As String = ResolvePreferredModel(context, models)
        If String.IsNullOrWhiteSpace(currentModel) Then
            SharedMethods.ShowCustomMessageBox(Loc.Get("Transcription_ErrSelectModel"), dlgTitle, Nothing, " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Warning)
            CleanupAfterStop()
            Return
        End If

        Dim deviceIndex As Integer = ResolveDeviceIndex()
        If deviceIndex < 0 Then
            SharedMethods.ShowCustomMessageBox(Loc.Get("Transcription_ErrNoMic"), dlgTitle, Nothing, " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
            CleanupAfterStop()
            Return
        End If

        _insertCallback = insertCallback
        ' Captured on the calling thread so worker-thread session callbacks can be posted back to
        ' it. Without a context, Post runs them inline on the worker thread.
        _uiContext = SynchronizationContext.Current
        _stopping = False
        _restarting = False
        _deviceIndex = deviceIndex
        _context = context
        _preferenceService = ResolvePreferenceService(context)
        _cadenceStep = ResolvePreferredCadence(context)

        Try
            _overlay = New DictationOverlay()
            _overlay.SetModels(models, currentModel)
            _overlay.SetLanguages(LanguageEntries, "")
            _overlay.SetCadenceSteps(_cadenceStep)
            AddHandler _overlay.StopRequested, AddressOf OnStopRequested
            AddHandler _overlay.ModelChanged, AddressOf OnSettingsChanged
            AddHandler _overlay.LanguageChanged, AddressOf OnSettingsChanged
            AddHandler _overlay.CadenceChanged, AddressOf OnCadenceChanged
            _overlay.PositionNearActiveWindow()
            _overlay.Show()
            _overlay.Activate()
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("Transcription_ErrStartRecording"), ex.Message), dlgTitle, Nothing, " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
            ' This also fires onCompleted, so a recording caller is notified even when the overlay
            ' never appeared.
            CleanupAfterStop()
            Return
        End Try

        StartSessionFor(_overlay.SelectedModel, _overlay.SelectedLanguageCode, dlgTitle)
    End Sub

    ''' <summary>
    ''' Creates and starts a dictation session for the given model / language on the
    ''' current device and insert callback. Shared entry point for both the initial start
    ''' and the live settings-change restart.
    ''' </summary>
    Private Sub StartSessionFor(model As String, language As String, dlgTitle As String)
        Try
            _session = New DictationSession()
            ' The recording id is handed to the first session only. Sessions started by a restart
            ' receive Nothing.
            Dim recordingId = _saveRecordingId
            _saveRecordingId = Nothing
            ' A null language becomes "", the same code as "Auto detect".
            _session.Start(_deviceIndex, model, If(language, ""),
                           AddressOf OnSessionInsert, AddressOf OnSessionStatus,
                           AddressOf OnSessionLevel, recordingId, _cadenceStep)
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("Transcription_ErrStartRecording"), ex.Message), dlgTitle, Nothing, " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
            ' A failed start, including one during a restart, tears down the whole dictation and
            ' overlay.
            CleanupAfterStop()
        End Try
    End Sub

    Private Sub OnStopRequested(sender As Object, e As EventArgs)
        StopFireAndForget()
    End Sub

    Private Sub StopFireAndForget()
        ' Guards against repeated stop clicks. Hiding first gives immediate feedback while the
        ' final transcription is still awaited.
        If _stopping Then Return
        _stopping = True

        Try
            If _overlay IsNot Nothing AndAlso Not _overlay.IsDisposed Then _overlay.Hide()
        Catch
        End Try

        ' Not awaited. StopAsync absorbs its own failures and always ends in CleanupAfterStop.
        StopAsync()
    End Sub

    Private Sub CleanupAfterStop()
        Try
            _session?.Dispose()
        Catch
        End Try
        _session = Nothing

        If _overlay IsNot Nothing Then
            Try
                RemoveHandler _overlay.StopRequested, AddressOf OnStopRequested
            Catch
            End Try
            Try
                RemoveHandler _overlay.ModelChanged, AddressOf OnSettingsChanged
            Catch
            End Try
            Try
                RemoveHandler _overlay.LanguageChanged, AddressOf OnSettingsChanged
            Catch
            End Try
            Try
                RemoveHandler _overlay.CadenceChanged, AddressOf OnCadenceChanged
            Catch
            End Try
            Try
                If Not _overlay.IsDisposed Then _overlay.Close()
            Catch
            End Try
            Try
                _overlay.Dispose()
            Catch
            End Try
            _overlay = Nothing
        End If

        _insertCallback = Nothing
        ' The callback is taken out and invoked only after all state is reset. A completion
        ' handler that starts a new dictation therefore sees no active session.
        Dim completed = _onCompleted
        _onCompleted = Nothing
        _saveRecordingId = Nothing
        _uiContext = Nothing
        _stopping = False
        _restarting = False
        _deviceIndex = -1
        _context = Nothing
        _preferenceService = ""
        _cadenceStep = DictationCadenceStep.Seconds2

        ' Notify the recording dialog that the (auto-saved) recording is available.
        If completed IsNot Nothing Then
            Try
                completed.Invoke()
            Catch
            End Try
        End If
    End Sub

    ' A model or language change inside the dictation window targets the next
    ' recording — restart the session seamlessly so the CURRENT recording continues
    ' with the new settings (transcript + prior audio buffer carried over).
    Private Sub OnSettingsChanged(sender As Object, e As EventArgs)
        ' Changes arriving while a restart is in flight are not lost. The restart reads the
        ' overlay selection only after the old session has stopped.
        If _stopping OrElse _restarting OrElse _overlay Is Nothing Then Return
        RestartSessionAsync()
    End Sub

    ' A cadence change takes effect the same seamless restart as a model change,
    ' and is persisted so it sticks for the rest of the session.
    Private Sub OnCadenceChanged(sender As Object, e As EventArgs)
        If _stopping OrElse _restarting OrElse _overlay Is Nothing Then Return
        ' The cadence is read before the restart because StartSessionFor passes _cadenceStep to
        ' the new session.
        _cadenceStep = _overlay.SelectedCadenceStep
        PersistCadence(_cadenceStep)
        RestartSessionAsync()
    End Sub

    ' Stores the cadence as a preference for the rest of the session (and future
    ' dictations). Best-effort: a failed write never blocks the dictation.
    Private Sub PersistCadence(cadenceStep As DictationCadenceStep)
        Dim token As String = DictationCadencePresets.ToToken(cadenceStep)
        Try
            ' The local preference is written only when a service id was resolved. The context
            ' value is updated independently.
            If Not String.IsNullOrEmpty(_preferenceService) Then
                LocalPreferences.SaveValue(_preferenceService, "DictationCadence", token)
            End If
        Catch ex As Exception
        End Try
        Try
            If _context IsNot Nothing Then _context.INI_DictationCadence = token
        Catch
        End Try
    End Sub

    ' ---- Session callbacks (worker thread) -> marshal onto the UI thread. ----

    Private Sub OnSessionInsert(text As String)
        If String.IsNullOrEmpty(text) Then Return
        ' Snapshot into a local so a concurrent cleanup clearing the field cannot null it between
        ' the check and the posted call.
        Dim cb = _insertCallback
        If cb Is Nothing Then Return
        Post(Sub()
                 Try : cb(text) : Catch ex As Exception : End Try
             End Sub)
    End Sub

    Private Sub OnSessionStatus(state As String)
        ' Same snapshot rule: the posted lambda keeps the overlay it saw, even if cleanup clears
        ' the field before the post runs.
        Dim overlay = _overlay
        If overlay Is Nothing Then Return
        Post(Sub()
                 Try : overlay.SetStatus(state) : Catch : End Try
             End Sub)
    End Sub

    Private Sub OnSessionLevel(level As Single)
        Dim overlay = _overlay
        If overlay Is Nothing Then Return
        Post(Sub()
                 Try : overlay.SetLevel(level) : Catch : End Try
             End Sub)
    End Sub

    Private Sub Post(act As Action)
        If act Is Nothing Then Return
        Dim ctx = _uiContext
        If ctx IsNot Nothing Then
            Try
                ' Post is asynchronous. If posting throws, the action falls through to an inline
                ' call below.
                ctx.Post(Sub(state As Object) act(), Nothing)
                Return
            Catch
            End Try
        End If
        Try : act() : Catch : End Try
    End Sub

    ''' <summary>
    ''' Returns the transcription model list from the admin-configured, Office-owned
    ''' <c>AppSession.LiteLLMTranscriptionModels</c> (already loaded from the server at
    ''' login). The personal INI list is intentionally NOT consulted here — the default
    ''' pick is applied by <see cref="ResolvePreferredModel"/>.
    ''' </summary>
    Private Function ResolveModels(context As SharedContext.ISharedContext) As List(Of String)
        Dim result As New List(Of String)()
        Try
            If AppSession.LiteLLMTranscriptionModels IsNot Nothing Then
                ' Blank entries are skipped, so an all-blank list counts as no model and blocks
                ' the start.
                For Each m As String In AppSession.LiteLLMTranscriptionModels
                    If Not String.IsNullOrWhiteSpace(m) Then result.Add(m)
                Next
            End If
        Catch
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the user's personal default transcription model
    ''' (<c>INI_LiteLLMTranscriptionModel</c>) when it is still configured in the
    ''' Office-owned list, otherwise the first Office model. Empty when no model is
    ''' available — the caller blocks the start in that case.
    ''' </summary>
    Private Function ResolvePreferredModel(context As SharedContext.ISharedContext, models As List(Of String)) As String
        Dim stored As String = Nothing
        Try
            If context IsNot Nothing Then stored = context.INI_LiteLLMTranscriptionModel
        Catch
        End Try
        If Not String.IsNullOrWhiteSpace(stored) Then
            For Each m As String In models
                ' Matching ignores case but returns the entry as spelled in the configured list.
                If String.Equals(m, stored, StringComparison.OrdinalIgnoreCase) Then Return m
            Next
        End If
        ' Example: stored "x" not in ["a","b"] returns "a". An empty list returns "".
        If models IsNot Nothing AndAlso models.Count > 0 Then Return models(0)
        Return ""
    End Function

    ''' <summary>The RDV preference-service id used to persist the dictation cadence.</summary>
    Private Function ResolvePreferenceService(context As SharedContext.ISharedContext) As String
        Try
            If context IsNot Nothing Then Return OfficeSettingsCatalog.ServiceFromRDV(context.RDV)
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>The user's remembered cadence, defaulting to every two seconds.</summary>
    Private Function ResolvePreferredCadence(context As SharedContext.ISharedContext) As DictationCadenceStep
        Try
            If context IsNot Nothing Then Return DictationCadencePresets.ParseStep(context.INI_DictationCadence)
        Catch
        End Try
        Return DictationCadenceStep.Seconds2
    End Function

    Private Function ResolveDeviceIndex() As Integer
        Try
            ' Always the first input device when any exists. -1 means no microphone and blocks the
            ' start.
            If WaveInEvent.DeviceCount > 0 Then Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Stops and tears down the active dictation session, if any. Awaits the final
    ''' (flush) transcription so trailing speech is inserted into the target before
    ''' cleanup. Unanticipated failures are absorbed so a stop never surfaces as an error.
    ''' </summary>
    Private Async Function StopAsync() As Task
        Try
            ' The final flush is awaited so trailing speech is inserted before cleanup. Finally
            ' guarantees cleanup even if stopping throws.
            If _session IsNot Nothing Then Await _session.StopAsync()
        Catch
        Finally
            CleanupAfterStop()
        End Try
    End Function

    ''' <summary>
    ''' Live model restart: stops the current <see cref="DictationSession"/> (capturing
    ''' its full recorded audio + flushing the final transcription) and starts a fresh one
    ''' with the settings chosen in the overlay, resuming from the returned audio and the
    ''' inserted transcript as context. This way the CURRENT recording continues seamlessly
    ''' with the new model / language.
    ''' </summary>
    Private Async Function RestartSessionAsync() As Task
        If _restarting Then Return
        _restarting = True
        Try
            Dim old = _session
            ' Cleared before awaiting so a stop during the restart finds no session and cleans up
            ' at once.
            _session = Nothing
            If old IsNot Nothing Then
                Try : Await old.StopAsync() : Catch : End Try
                Try : old.Dispose() : Catch : End Try
            End If
            ' After a stop, cleanup has already reset _stopping to False. The _overlay Nothing
            ' check is what prevents restarting a stopped dictation.
            If _stopping OrElse _overlay Is Nothing OrElse _overlay.IsDisposed Then Return
            Dim model As String = _overlay.SelectedModel
            Dim language As String = _overlay.SelectedLanguageCode
            ' A blank model or a missing device leaves the dictation with no session until the
            ' next stop or settings change.
            If String.IsNullOrWhiteSpace(model) OrElse _deviceIndex < 0 Then Return
            StartSessionFor(model, language, Loc.Get("Dictation_DialogTitle"))
        Finally
            ' Reset even when stopping the old session or starting the new one fails, so later
            ' setting changes are not ignored forever.
            _restarting = False
        End Try
    End Function

End Module
