''' <summary>
''' Holds one question's text, its multiple-choice and free-text flags, and an option list that
''' starts empty and is filled rather than replaced.
''' </summary>
Public Class ChatQuestion
    Public Property Id As String
    Public Property Text As String
    Public Property AllowMultiple As Boolean
    Public Property AllowOther As Boolean
    Public ReadOnly Property Options As New List(Of ChatQuestionOption)
End Class
