Imports System.Collections.Generic
Imports System.Threading
Imports SyravioCopilot.Threading

''' <summary>
''' Central, UI-safe broadcast of the authenticated state.
''' 
''' Notifications hop onto the UI thread and are de-duplicated; seed the
''' watcher once during startup with <see cref="SeedState"/>.
''' </summary>
Public Module AuthStateWatcher

    Private ReadOnly _gate As New Object()
    Private ReadOnly _subscribers As New List(Of Action(Of Boolean))()
    ''' <summary>
    ''' -1 means nothing has been published yet, so the first Notify fires unless SeedState ran
    ''' first.
    ''' </summary>
    Private _lastBroadcast As Integer = -1

    Public Sub Subscribe(handler As Action(Of Boolean))
        If handler Is Nothing Then Return
        SyncLock _gate
            If _subscribers.Contains(handler) Then Return
            _subscribers.Add(handler)
        End SyncLock
    End Sub

    Public Sub Unsubscribe(handler As Action(Of Boolean))
        If handler Is Nothing Then Return
        SyncLock _gate
            _subscribers.Remove(handler)
        End SyncLock
    End Sub

    Public Sub Notify(isAuthenticated As Boolean)
        Dim value As Integer = If(isAuthenticated, 1, 0)
        Dim snapshot As List(Of Action(Of Boolean))

        SyncLock _gate
            ' Duplicates are filtered before the subscriber check, so a change made while
            ' nobody is subscribed is still recorded and is not replayed to later subscribers.
            If _lastBroadcast = value Then Return
            _lastBroadcast = value
            If _subscribers.Count = 0 Then Return
            ' The copy is taken under the lock so handlers can subscribe or unsubscribe during
            ' delivery without changing the list being enumerated.
            snapshot = New List(Of Action(Of Boolean))(_subscribers)
        End SyncLock

        Dim deliver As Action =
            Sub()
                For Each handler In snapshot
                    Try
                        ' A throwing handler is ignored so the remaining handlers still run.
                        handler(isAuthenticated)
                    Catch ex As Exception
                    End Try
                Next
            End Sub

        ' When UiThread is not initialized or the caller is already on it, delivery runs
        ' synchronously on the caller's thread.
        If UiThread.IsInitialized AndAlso Not UiThread.IsOnUi Then
            Try
                UiThread.Post(deliver)
                Return
            Catch ex As Exception
                ' Dispatcher unavailable: deliver inline as a best effort.
            End Try
        End If

        deliver.Invoke()
    End Sub

    ''' <summary>
    ''' Mark the current state as already published without firing handlers.
    ''' </summary>
    Public Sub SeedState(isAuthenticated As Boolean)
        SyncLock _gate
            _lastBroadcast = If(isAuthenticated, 1, 0)
        End SyncLock
    End Sub

End Module
