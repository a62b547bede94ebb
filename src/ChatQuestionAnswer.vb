''' <summary>
''' Answers a question by its id with the chosen option ids, kept in a list that starts empty, plus
''' other text.
''' </summary>
Public Class ChatQuestionAnswer
    Public Property QuestionId As String
    Public Property OtherText As String
    Public ReadOnly Property SelectedOptionIds As New List(Of String)
End Class
