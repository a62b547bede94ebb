''' <summary>How waiting for the cross-process lock ended.</summary>
Public Enum CrossProcessLockOutcome
    NotAttempted
    Acquired
    ''' <summary>The previous holder ended without releasing it; the lock is now ours.</summary>
    AcquiredAbandoned
    TimedOut
    Failed
End Enum

''' <summary>Waits for a named mutex shared by all processes of the user.</summary>
Public Module CrossProcessLock

    Public Function Wait(mutex As Mutex, timeout As TimeSpan) As CrossProcessLockOutcome
        Try
            Return If(mutex.WaitOne(timeout), CrossProcessLockOutcome.Acquired, CrossProcessLockOutcome.TimedOut)
        Catch ex As AbandonedMutexException
            Return CrossProcessLockOutcome.AcquiredAbandoned
        Catch
            Return CrossProcessLockOutcome.Failed
        End Try
    End Function

    Public Function IsHeld(outcome As CrossProcessLockOutcome) As Boolean
        Return outcome = CrossProcessLockOutcome.Acquired OrElse outcome = CrossProcessLockOutcome.AcquiredAbandoned
    End Function

End Module
