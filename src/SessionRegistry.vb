' Keeps one ChatSession for each pair of shared context and window key for the life of the
' process, and creates it on first request. Lookups scan a list under a single lock. They match
' contexts with Object.Equals and window keys with KeysMatch, which also accepts the same COM
' window reached through different wrappers. RemoveSessionsFor drops the entries of a window that
' has gone away.
Imports System.Runtime.InteropServices

Public Module SessionRegistry
    Private ReadOnly _chatEntries As New List(Of ChatEntry)()
    Private ReadOnly _sync As New Object()
    Private ReadOnly _defaultWindowKey As New Object()

    Public Function GetChatSession(context As SharedContext.ISharedContext) As ChatSession
        Return GetChatSession(context, Nothing)
    End Function

    Public Function GetChatSession(context As SharedContext.ISharedContext, windowKey As Object) As ChatSession
        ' A Nothing key maps to one private sentinel, so all callers without a window share one
        ' session per context. RemoveSessionsFor ignores Nothing, so these entries are never
        ' removed.
        Dim key As Object = If(windowKey, _defaultWindowKey)
        SyncLock _sync
            Dim entry = FindChatEntry(context, key)
            If entry IsNot Nothing Then
                Return entry.Session
            End If

            Dim session As New ChatSession()
            _chatEntries.Add(New ChatEntry() With {
                .Context = context,
                .WindowKey = key,
                .Session = session
            })
            Return session
        End SyncLock
    End Function

    ''' <summary>
    ''' Removes every cached session bound to <paramref name="windowKey"/>.
    ''' Called when a browser window closes so its ChatSession objects are
    ''' not leaked for the process lifetime.
    ''' </summary>
    Public Sub RemoveSessionsFor(windowKey As Object)
        If windowKey Is Nothing Then Return
        SyncLock _sync
            For i As Integer = _chatEntries.Count - 1 To 0 Step -1
                If KeysMatch(_chatEntries(i).WindowKey, windowKey) Then
                    _chatEntries.RemoveAt(i)
                End If
            Next
        End SyncLock
    End Sub

    Private Function FindChatEntry(context As SharedContext.ISharedContext, storedKey As Object) As ChatEntry
        For Each entry In _chatEntries
            ' Object.Equals uses the context's own Equals override if it has one, and reference
            ' identity otherwise. The first match in insertion order wins.
            If System.Object.Equals(entry.Context, context) AndAlso KeysMatch(entry.WindowKey, storedKey) Then
                Return entry
            End If
        Next
        Return Nothing
    End Function

    Friend Function KeysMatch(a As Object, b As Object) As Boolean
        If ReferenceEquals(a, b) Then Return True
        If a Is Nothing OrElse b Is Nothing Then Return False
        ' Under COM identity rules, two wrappers of one object give the same IUnknown pointer.
        ' GetIUnknownForObject adds a reference, which the Finally always releases. Any failure
        ' here falls through to the handle check.
        If Marshal.IsComObject(a) AndAlso Marshal.IsComObject(b) Then
            Dim ptrA As IntPtr = IntPtr.Zero
            Dim ptrB As IntPtr = IntPtr.Zero
            Try
                ptrA = Marshal.GetIUnknownForObject(a)
                ptrB = Marshal.GetIUnknownForObject(b)
                If ptrA <> IntPtr.Zero AndAlso ptrA = ptrB Then
                    Return True
                End If
            Catch
            Finally
                If ptrA <> IntPtr.Zero Then Marshal.Release(ptrA)
                If ptrB <> IntPtr.Zero Then Marshal.Release(ptrB)
            End Try
        End If
        ' Fall back to native window handle. Hosts may return a fresh RCW
        ' each time, so reference and IUnknown identity both fail for the
        ' same logical window. The underlying window handle is still stable
        ' for the window's lifetime.
        Dim hwndA = TryGetWindowHandle(a)
        Dim hwndB = TryGetWindowHandle(b)
        ' Zero means no handle was read, so two keys without a readable Hwnd never match.
        Return hwndA <> 0 AndAlso hwndA = hwndB
    End Function

    Private Function TryGetWindowHandle(window As Object) As Long
        If window Is Nothing OrElse Not Marshal.IsComObject(window) Then Return 0L
        Try
            ' Reads the Hwnd property by name on the COM object through late binding. A failure or
            ' a null value counts as no handle, and Convert.ToInt64 accepts whichever integer type
            ' the host returns.
            Dim raw = window.GetType().InvokeMember(
                "Hwnd",
                Reflection.BindingFlags.GetProperty,
                Nothing, window, Nothing)
            If raw Is Nothing Then Return 0L
            Return Convert.ToInt64(raw)
        Catch
            Return 0L
        End Try
    End Function

    Private NotInheritable Class ChatEntry
        Public Context As SharedContext.ISharedContext
        Public WindowKey As Object
        Public Session As ChatSession
    End Class
End Module
