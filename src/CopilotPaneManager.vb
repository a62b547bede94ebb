Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools

''' <summary>What the chat page offers; the add-in sets these for its Office application.</summary>
Public NotInheritable Class ChatPaneHostOptions
    Public Shared ShowIncludeDocument As Boolean = True
    Public Shared ShowIncludeOtherDocs As Boolean
    Public Shared ShowMailboxAccess As Boolean
    Public Shared ShowRequireEditApproval As Boolean = True

    Private Sub New()
    End Sub
End Class

''' <summary>
''' Manages the chat panes: one task pane per host window, whose control is bound to that window's
''' chat session. A pane can float (its dock position) or be detached into a separate window.
''' </summary>
Public Class CopilotPaneManager
    Private NotInheritable Class PaneEntry
        Public Pane As CustomTaskPane
        Public Control As GeneralChatPaneControl
        Public Window As Object
        ''' <summary>The separate window of a detached pane, and where its control came from.</summary>
        Public DetachedForm As Form
        Public DockedParent As Control
    End Class

    Private Shared ReadOnly _entries As New List(Of PaneEntry)()
    ' Stands for "no window", so panes shown without a window are found again.
    Private Shared ReadOnly _defaultWindowKey As New Object()

    Private Sub New()
    End Sub

    ''' <summary>Shows the chat pane of <paramref name="window"/> (the host's active window; Nothing for a host
    ''' with one) and returns its control (e.g. for SendUserMessageWithModel); Nothing without task panes.</summary>
    Public Shared Function Show(context As SharedContext.ISharedContext, Optional window As Object = Nothing) As GeneralChatPaneControl
        AppSession.ResetAuthPromptCancellation()
        Dim entry = EnsureEntry(context, window)
        If entry Is Nothing Then Return Nothing
        If entry.DetachedForm IsNot Nothing Then
            entry.DetachedForm.Activate()
        Else
            entry.Pane.Visible = True
        End If
        entry.Control.FocusInput()
        Return entry.Control
    End Function

    ''' <summary>Hides the window's chat pane when it is visible, else shows it.</summary>
    Public Shared Sub Toggle(context As SharedContext.ISharedContext, Optional window As Object = Nothing)
        Dim entry = FindEntry(If(window, _defaultWindowKey))
        If entry IsNot Nothing AndAlso entry.DetachedForm Is Nothing AndAlso entry.Pane.Visible Then
            entry.Pane.Visible = False
            Return
        End If
        Show(context, window)
    End Sub

    ''' <summary>Hides every chat pane that is docked in a window.</summary>
    Public Shared Sub Hide()
        For Each entry In _entries.ToArray()
            Try
                If entry.DetachedForm Is Nothing Then entry.Pane.Visible = False
            Catch
            End Try
        Next
    End Sub

    Public Shared Function IsFloating(control As GeneralChatPaneControl) As Boolean
        Dim entry = EntryOf(control)
        Return entry IsNot Nothing AndAlso entry.Pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionFloating
    End Function

    Public Shared Function IsDetached(control As GeneralChatPaneControl) As Boolean
        Dim entry = EntryOf(control)
        Return entry IsNot Nothing AndAlso entry.DetachedForm IsNot Nothing
    End Function

    ''' <summary>True when both stand for the same host window (the chat sessions' rule).</summary>
    Public Shared Function WindowsMatch(a As Object, b As Object) As Boolean
        Return SessionRegistry.KeysMatch(a, b)
    End Function

    ''' <summary>Floats a docked pane, or docks a floating one at the right.</summary>
    Friend Shared Sub ToggleFloating(control As GeneralChatPaneControl)
        Dim entry = EntryOf(control)
        If entry Is Nothing Then Return
        entry.Pane.DockPosition = If(IsFloating(control), MsoCTPDockPosition.msoCTPDockPositionRight, MsoCTPDockPosition.msoCTPDockPositionFloating)
        control.PushWindowState(IsFloating(control), IsDetached(control))
    End Sub

    ''' <summary>Moves the pane's control into a separate window, or back into its pane.</summary>
    Friend Shared Sub ToggleDetached(control As GeneralChatPaneControl)
        Dim entry = EntryOf(control)
        If entry Is Nothing Then Return
        If entry.DetachedForm IsNot Nothing Then
            entry.DetachedForm.Close()
            Return
        End If
        entry.DockedParent = control.Parent
        Dim form As New Form With {.Text = Loc.Get("Chat_Title"), .Width = 520, .Height = 720}
        entry.DetachedForm = form
        form.Controls.Add(control)
        entry.Pane.Visible = False
        ' Closing the separate window puts the control back into its pane.
        AddHandler form.FormClosing, Sub(s, e)
                                         entry.DetachedForm = Nothing
                                         entry.DockedParent?.Controls.Add(control)
                                         entry.Pane.Visible = True
                                         control.PushWindowState(IsFloating(control), False)
                                     End Sub
        form.Show()
        control.PushWindowState(IsFloating(control), True)
    End Sub

    Private Shared Function EnsureEntry(context As SharedContext.ISharedContext, window As Object) As PaneEntry
        Dim key = If(window, _defaultWindowKey)
        Dim entry = FindEntry(key)
        If entry IsNot Nothing Then Return entry
        If SharedMethods.TaskPanes Is Nothing Then Return Nothing
        ' The control takes the window as its session key, so each window keeps its own conversation.
        Dim control As New GeneralChatPaneControl(context, window)
        Dim pane = If(window Is Nothing, SharedMethods.TaskPanes.Add(control, Loc.Get("Chat_Title")),
                      SharedMethods.TaskPanes.Add(control, Loc.Get("Chat_Title"), window))
        pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
        pane.Width = 420
        entry = New PaneEntry With {.Pane = pane, .Control = control, .Window = key}
        _entries.Add(entry)
        Return entry
    End Function

    Private Shared Function FindEntry(key As Object) As PaneEntry
        Return _entries.FirstOrDefault(Function(e) WindowsMatch(e.Window, key))
    End Function

    Private Shared Function EntryOf(control As GeneralChatPaneControl) As PaneEntry
        Return _entries.FirstOrDefault(Function(e) e.Control Is control)
    End Function
End Class
