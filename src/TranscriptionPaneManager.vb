' Creates, shows, hides and disposes Transcription custom task panes that host a
' TranscriptionPaneControl, docked right at width 420 and resized to 1000 by 750 when floated. The
' legacy manager caches one pane and its control in shared fields, while TranscriptionPaneManager
' keeps a list of entries keyed by document window and falls back to a shared sentinel key when no
' window resolves. Both follow the same flow: Show or Toggle resets the auth prompt cancellation,
' hides the Copilot pane, makes sure a live pane exists, makes it visible, then starts a model
' refresh on its control.
Imports SharedLibrary.SharedContext

Public NotInheritable Class TranscriptionPaneHostOptions

    Public Shared InsertCallback As Action(Of String)

    ''' <summary>
    ''' The private constructor stops instances from being created, so the callback is reached only
    ''' through the type.
    ''' </summary>
    Private Sub New()
    End Sub
End Class

''' <summary>
''' LEGACY single-pane manager for Transcription. The active path now goes through
''' <see cref="TranscriptionPaneManager"/>.
''' </summary>
Friend Class LegacyTranscriptionPaneManager

    ''' <summary>
    ''' Both fields are Nothing until PreInitialize or EnsurePane succeeds, and DisposePane clears
    ''' them together so they are never out of step.
    ''' </summary>
    Private Shared _pane As Microsoft.Office.Tools.CustomTaskPane
    Private Shared _control As TranscriptionPaneControl

    ''' <summary>
    ''' A visible pane is hidden and the method returns. Otherwise a pane is created if needed and
    ''' shown. If the visibility probe throws, the dead pane is disposed and control falls through
    ''' to build a new one.
    ''' </summary>
    Public Shared Sub Toggle(context As [SharedContext].ISharedContext)
        AppSession.ResetAuthPromptCancellation()
        If _pane IsNot Nothing Then
            Try
                If _pane.Visible Then
                    _pane.Visible = False
                    Return
                End If
            Catch
                ' The pane's backing object is gone, so it is removed, its control disposed and
                ' the references dropped; the next EnsurePane creates a new pane.
                DisposePane()
            End Try
        End If

        ' Dölj Copilot-panelen om den är synlig - endast en panel åt gången.
        Try
            CopilotPaneManager.Hide()
        Catch
        End Try

        EnsurePane(context)
        ShowPane()
        ' Refreshing after every show keeps the control's model list current each time the pane
        ' opens.
        FireRefreshModels()
    End Sub

    Public Shared Sub Show(context As [SharedContext].ISharedContext)
        AppSession.ResetAuthPromptCancellation()
        ' Dölj Copilot-panelen om den är synlig - endast en panel åt gången.
        Try
            CopilotPaneManager.Hide()
        Catch
        End Try

        EnsurePane(context)
        ShowPane()
        FireRefreshModels()
    End Sub

    Private Shared Sub FireRefreshModels()
        If _control IsNot Nothing Then
            Try
                ' The call is not awaited, so only exceptions raised before it returns are caught
                ' here.
                _control.RefreshModelsAsync()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the single cached pane is affected. A pane whose probe throws is disposed, so the next
    ''' Show builds a fresh one.
    ''' </summary>
    Public Shared Sub Hide()
        If _pane IsNot Nothing Then
            Try
                If _pane.Visible Then
                    _pane.Visible = False
                End If
            Catch
                DisposePane()
            End Try
        End If
    End Sub

    Public Shared Sub PreInitialize(context As [SharedContext].ISharedContext)
        ' An existing pane is never replaced. A failure below leaves both fields Nothing, so
        ' EnsurePane can try again later.
        If context Is Nothing OrElse SharedMethods.TaskPanes Is Nothing OrElse _pane IsNot Nothing Then
            Return
        End If

        Try
            _control = New TranscriptionPaneControl(context)
            _pane = SharedMethods.TaskPanes.Add(_control, "Transcription")
            _pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight
            _pane.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            ' 420 is also the width that WireFloatingResize restores whenever the pane is docked
            ' again.
            _pane.Width = 420
            WireFloatingResize(_pane)
        Catch
            _pane = Nothing
            _control = Nothing
        End Try
    End Sub

    Public Shared ReadOnly Property IsVisible As Boolean
        Get
            Try
                ' AndAlso short-circuits, so Visible is read only when a pane exists. A pane whose
                ' probe throws reports False.
                Return _pane IsNot Nothing AndAlso _pane.Visible
            Catch
                Return False
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property Control As TranscriptionPaneControl
        Get
            Return _control
        End Get
    End Property

    ''' <summary>Removes the cached pane from the host's collection, disposes its control and drops
    ''' both references.</summary>
    Private Shared Sub DisposePane()
        Try : SharedMethods.TaskPanes?.Remove(_pane) : Catch : End Try
        Try : _control?.Dispose() : Catch : End Try
        _pane = Nothing
        _control = Nothing
    End Sub

    Private Shared Sub EnsurePane(context As [SharedContext].ISharedContext)
        ' Without a task pane collection nothing is created, and the ShowPane and
        ' FireRefreshModels calls that follow do nothing because the fields stay Nothing.
        If SharedMethods.TaskPanes Is Nothing Then Return

        If _pane IsNot Nothing Then
            Try
                ' Reading Visible probes whether the pane still exists. If it throws, the pane is
                ' removed, its control disposed and both cached references are cleared so that a
                ' new pane is created below.
                Dim dummy = _pane.Visible
            Catch
                DisposePane()
            End Try
        End If

        If _pane Is Nothing Then
            _control = New TranscriptionPaneControl(context)
            _pane = SharedMethods.TaskPanes.Add(_control, "Transcription")
            _pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight
            _pane.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            _pane.Width = 420
            WireFloatingResize(_pane)
        End If
    End Sub

    ''' <summary>
    ''' The lambda captures this pane. Floating it sets 1000 by 750, and docking it anywhere else
    ''' restores width 420. Errors in the handler are swallowed so resizing never breaks a dock
    ''' change.
    ''' </summary>
    Private Shared Sub WireFloatingResize(pane As Microsoft.Office.Tools.CustomTaskPane)
        If pane Is Nothing Then Return
        Try
            AddHandler pane.DockPositionChanged,
                Sub(s, ev)
                    Try
                        If pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionFloating Then
                            pane.Width = 1000
                            pane.Height = 750
                        Else
                            pane.Width = 420
                        End If
                    Catch
                    End Try
                End Sub
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' When setting Visible fails, the pane is disposed so the next call rebuilds it instead of
    ''' reusing a broken reference.
    ''' </summary>
    Private Shared Sub ShowPane()
        If _pane IsNot Nothing Then
            Try
                If Not _pane.Visible Then
                    _pane.Visible = True
                End If
            Catch
                DisposePane()
            End Try
        End If
    End Sub

End Class

''' <summary>
''' Manages the Transcription document pane. Unlike Copilot (one app-wide taskpane),
''' each document gets its own Transcription taskpane bound to that document's Window.
''' </summary>
Public Class TranscriptionPaneManager
    ''' <summary>
    ''' Window holds either the document window the pane was created for or the _defaultWindowKey
    ''' sentinel, and never Nothing once stored.
    ''' </summary>
    Private NotInheritable Class PaneEntry
        Public Pane As Microsoft.Office.Tools.CustomTaskPane
        Public Control As TranscriptionPaneControl
        Public Window As Object
    End Class

    Private Shared ReadOnly _entries As New List(Of PaneEntry)()
    ''' <summary>
    ''' This sentinel stands in for a missing window both when an entry is stored and when one is
    ''' looked up, so the pane created without a window can be found again.
    ''' </summary>
    Private Shared ReadOnly _defaultWindowKey As New Object()
    ''' <summary>
    ''' When this is unset or throws, the active window is treated as Nothing and the sentinel-keyed
    ''' entry is used.
    ''' </summary>
    Public Shared Property ActiveWindowResolver As Func(Of Object)

    ''' <summary>
    ''' This acts only on the active window's entry. Panes in other windows keep their current
    ''' visibility, so toggling in one document never hides another.
    ''' </summary>
    Public Shared Sub Toggle(context As SharedContext.ISharedContext)
        AppSession.ResetAuthPromptCancellation()
        Dim window = ResolveActiveWindow()
        Dim entry = FindEntryFor(window)
        If IsEntryVisible(entry) Then
            HidePane(entry)
            Return
        End If

        Try
            CopilotPaneManager.Hide()
        Catch
        End Try

        entry = EnsureEntryForWindow(context, window)
        ShowPane(entry)
        FireRefreshModels(entry)
    End Sub

    Public Shared Sub Show(context As SharedContext.ISharedContext)
        AppSession.ResetAuthPromptCancellation()
        ' Dölj Copilot-panelen om den är synlig - endast en panel åt gången
        ' (både en övergripande Copilot + en per-doc Transcription får inte
        ' synas samtidigt — därför dölj alla Copilot-panels som lever).
        Try
            CopilotPaneManager.Hide()
        Catch
        End Try

        Dim entry = EnsureEntryForWindow(context, ResolveActiveWindow())
        ShowPane(entry)
        FireRefreshModels(entry)
    End Sub

    Public Shared Sub Hide()
        ' The loop runs over a snapshot, so the list can change during it without breaking the
        ' enumeration.
        For Each entry In _entries.ToArray()
            HidePane(entry)
        Next
    End Sub

    Public Shared Sub PreInitialize(context As SharedContext.ISharedContext)
        If context Is Nothing OrElse SharedMethods.TaskPanes Is Nothing Then Return

        Try
            ' This builds the entry for the active window, or for the sentinel key, ahead of first
            ' use. Failures are swallowed so startup continues.
            EnsureEntryForWindow(context, ResolveActiveWindow())
        Catch
        End Try
    End Sub

    Public Shared Sub OnNewWindow(context As SharedContext.ISharedContext, window As Object)
        If context Is Nothing OrElse window Is Nothing OrElse SharedMethods.TaskPanes Is Nothing Then Return
        ' Because an existing live entry is returned as is, repeated calls for the same window do
        ' not create duplicate panes.
        EnsureEntryForWindow(context, window)
    End Sub

    Public Shared Sub RemovePaneFor(window As Object)
        ' An entry stored under the sentinel key is never removed here, since a Nothing window
        ' returns early.
        If window Is Nothing Then Return
        Dim entry = FindEntryFor(window)
        If entry Is Nothing Then Return
        DisposeEntry(entry)
        ' DisposeEntry leaves the list unchanged, so the entry is removed here after its pane and
        ' control are torn down.
        _entries.Remove(entry)
    End Sub

    Public Shared ReadOnly Property IsVisible As Boolean
        Get
            ' True as soon as any window's pane is visible. Entries whose probe throws count as
            ' hidden.
            Return _entries.Any(AddressOf IsEntryVisible)
        End Get
    End Property

    Public Shared ReadOnly Property Control As TranscriptionPaneControl
        Get
            ' This prefers the active window's control, then the first non-null control from any
            ' entry. It returns Nothing when there are no entries.
            Dim entry = FindEntryFor(ResolveActiveWindow())
            If entry IsNot Nothing Then Return entry.Control
            Return _entries.Select(Function(item) item.Control).FirstOrDefault(Function(item) item IsNot Nothing)
        End Get
    End Property

    Private Shared Function ResolveActiveWindow() As Object
        Dim resolver = ActiveWindowResolver
        If resolver Is Nothing Then Return Nothing
        Try
            Return resolver.Invoke()
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no task pane collection or creation fails. ShowPane and
    ''' FireRefreshModels both accept Nothing.
    ''' </summary>
    Private Shared Function EnsureEntryForWindow(context As SharedContext.ISharedContext, window As Object) As PaneEntry
        If SharedMethods.TaskPanes Is Nothing Then Return Nothing

        ' For a Nothing window the key becomes the sentinel. A first Show with no resolver
        ' therefore stores one entry under it, and later such calls reuse that entry.
        Dim key = If(window, _defaultWindowKey)
        Dim entry = FindEntryFor(key)
        If entry IsNot Nothing Then
            Try
                ' Reading Visible probes whether the pane still exists. It throws once the
                ' window behind it has closed, and then the stale entry is dropped (its pane
                ' removed, its control disposed) and a new one is built.
                Dim unused = entry.Pane.Visible
                Return entry
            Catch
                ' The stale entry leaves the list before teardown, so a failure during disposal
                ' cannot leave it findable.
                _entries.Remove(entry)
                DisposeEntry(entry)
            End Try
        End If

        Dim control As TranscriptionPaneControl = Nothing
        Dim pane As Microsoft.Office.Tools.CustomTaskPane = Nothing
        Try
            control = New TranscriptionPaneControl(context)
            ' The branch tests the original window rather than the key, so the sentinel object is
            ' never passed to Add.
            If window Is Nothing Then
                pane = SharedMethods.TaskPanes.Add(control, "Transcription")
            Else
                pane = SharedMethods.TaskPanes.Add(control, "Transcription", window)
            End If
            pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight
            pane.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            pane.Width = 420
            WireFloatingResize(pane)
        Catch
            Try
                ' Disposing here releases the control of a failed attempt. No entry is added, so
                ' the next call tries again.
                control?.Dispose()
            Catch
            End Try
            Return Nothing
        End Try

        entry = New PaneEntry() With {
            .Pane = pane,
            .Control = control,
            .Window = key
        }
        ' The entry is registered only after the pane has been fully configured.
        _entries.Add(entry)
        Return entry
    End Function

    Private Shared Function FindEntryFor(window As Object) As PaneEntry
        ' Mapping Nothing to the sentinel is what lets callers with no active window find the
        ' entry that EnsureEntryForWindow stored.
        If window Is Nothing Then window = _defaultWindowKey
        For Each entry In _entries
            ' CopilotPaneManager.WindowsMatch decides whether two window objects are the same
            ' window. The first match in list order wins.
            If entry.Window IsNot Nothing AndAlso CopilotPaneManager.WindowsMatch(entry.Window, window) Then
                Return entry
            End If
        Next
        Return Nothing
    End Function

    Private Shared Sub FireRefreshModels(entry As PaneEntry)
        If entry IsNot Nothing AndAlso entry.Control IsNot Nothing Then
            Try
                entry.Control.RefreshModelsAsync()
            Catch
            End Try
        End If
    End Sub

    Private Shared Sub WireFloatingResize(pane As Microsoft.Office.Tools.CustomTaskPane)
        If pane Is Nothing Then Return
        Try
            AddHandler pane.DockPositionChanged,
                Sub(s, ev)
                    Try
                        If pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionFloating Then
                            pane.Width = 1000
                            pane.Height = 750
                        Else
                            pane.Width = 420
                        End If
                    Catch
                    End Try
                End Sub
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A probe that throws is reported as hidden, which makes Toggle take the show path and rebuild
    ''' the entry.
    ''' </summary>
    Private Shared Function IsEntryVisible(entry As PaneEntry) As Boolean
        If entry Is Nothing OrElse entry.Pane Is Nothing Then Return False
        Try
            Return entry.Pane.Visible
        Catch
            Return False
        End Try
    End Function

    Private Shared Sub ShowPane(entry As PaneEntry)
        ' Unlike the legacy ShowPane, a failure here only swallows the error. The stale entry is
        ' replaced on the next EnsureEntryForWindow probe.
        If entry Is Nothing OrElse entry.Pane Is Nothing Then Return
        Try
            If Not entry.Pane.Visible Then
                entry.Pane.Visible = True
            End If
        Catch
        End Try
    End Sub

    Private Shared Sub HidePane(entry As PaneEntry)
        If entry Is Nothing OrElse entry.Pane Is Nothing Then Return
        Try
            If entry.Pane.Visible Then
                entry.Pane.Visible = False
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The entry is hidden first, then its pane is removed from the task pane collection, then its
    ''' control is disposed. Each step is guarded so one failure does not skip the later ones.
    ''' </summary>
    Private Shared Sub DisposeEntry(entry As PaneEntry)
        If entry Is Nothing Then Return
        HidePane(entry)
        Try
            If SharedMethods.TaskPanes IsNot Nothing AndAlso entry.Pane IsNot Nothing Then
                SharedMethods.TaskPanes.Remove(entry.Pane)
            End If
        Catch
        End Try
        Try
            entry.Control?.Dispose()
        Catch
        End Try
    End Sub
End Class
