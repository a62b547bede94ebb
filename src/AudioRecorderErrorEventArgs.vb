' Carries the text of a recorder error to handlers of an event.
Option Strict On
Option Explicit On
Option Infer On

Public Class AudioRecorderErrorEventArgs
    Inherits EventArgs

    Public ReadOnly Property Message As String

    Public Sub New(message As String)
        _Message = message
    End Sub

End Class
