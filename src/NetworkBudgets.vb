''' <summary>Time budgets for network calls, passed to AuthManager.SendAuthenticatedRequestAsync.</summary>
Public NotInheritable Class NetworkBudgets
    Private Sub New()
    End Sub

    ''' <summary>A call the user is waiting for (e.g. a download started from the chat).</summary>
    Public Shared ReadOnly Interactive As TimeSpan = TimeSpan.FromSeconds(100)
End Class
