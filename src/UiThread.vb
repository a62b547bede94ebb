''' <summary>
''' The host's UI thread. The host calls <see cref="Initialize"/> once on that thread; other threads
''' then post work to it.
''' </summary>
Public Module UiThread
    Private _context As SynchronizationContext
    Private _threadId As Integer

    Public Sub Initialize()
        ' When the calling thread has no context, a WindowsFormsSynchronizationContext is
        ' installed. _context is therefore never Nothing once Initialize has run.
        If SynchronizationContext.Current Is Nothing Then
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        End If
        _context = SynchronizationContext.Current
        _threadId = Thread.CurrentThread.ManagedThreadId
    End Sub

    Public ReadOnly Property IsInitialized As Boolean
        Get
            Return _context IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsOnUi As Boolean
        Get
            ' False before Initialize, even on the thread that will later call it.
            Return IsInitialized AndAlso Thread.CurrentThread.ManagedThreadId = _threadId
        End Get
    End Property

    Public Sub Post(action As Action)
        ' Initialize must have run first; until then _context is Nothing.
        _context.Post(Sub(state) action(), Nothing)
    End Sub

    Public Function RunOnUiAsync(Of T)(func As Func(Of T)) As Task(Of T)
        ' Exceptions from func are caught on the UI thread and passed to the awaiting caller
        ' through the task, instead of escaping into the message loop.
        Dim tcs As New TaskCompletionSource(Of T)()
        Post(Sub()
                 Try
                     tcs.SetResult(func())
                 Catch ex As Exception
                     tcs.SetException(ex)
                 End Try
             End Sub)
        Return tcs.Task
    End Function

    Public Function RunOnUiAsync(action As Action) As Task
        ' The Boolean result is a placeholder so this overload can reuse the generic one.
        Return RunOnUiAsync(Of Boolean)(Function()
                                            action()
                                            Return True
                                        End Function)
    End Function
End Module
