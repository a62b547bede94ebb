Imports Newtonsoft.Json.Linq

''' <summary>
''' The questions that the assistant asks in a parked turn. The payload holds a <c>questions</c>
''' array, or is itself one question; each question has id, text, allow_multiple, allow_other and
''' options of id and label.
''' </summary>
Public Class ChatQuestionCard
    Public Property Title As String
    Public ReadOnly Property Questions As New List(Of ChatQuestion)

    ''' <summary>The card, or Nothing when the payload holds no question with text.</summary>
    Public Shared Function TryParse(payload As JObject) As ChatQuestionCard
        If payload Is Nothing Then Return Nothing
        Dim card As New ChatQuestionCard With {.Title = payload.Value(Of String)("title")}
        Dim items = TryCast(payload("questions"), JArray)
        For Each item In If(items IsNot Nothing, items.OfType(Of JObject)(), {payload})
            Dim text = item.Value(Of String)("text")
            If String.IsNullOrWhiteSpace(text) Then Continue For
            Dim question As New ChatQuestion With {
                .Id = If(item.Value(Of String)("id"), "q" & (card.Questions.Count + 1)),
                .Text = text,
                .AllowMultiple = If(item.Value(Of Boolean?)("allow_multiple"), False),
                .AllowOther = If(item.Value(Of Boolean?)("allow_other"), False)}
            For Each opt In If(TryCast(item("options"), JArray), New JArray()).OfType(Of JObject)()
                Dim label = opt.Value(Of String)("label")
                question.Options.Add(New ChatQuestionOption With {.Id = If(opt.Value(Of String)("id"), label), .Label = label})
            Next
            card.Questions.Add(question)
        Next
        Return If(card.Questions.Count > 0, card, Nothing)
    End Function
End Class

Public Class ChatQuestionOption
    Public Property Id As String
    Public Property Label As String
End Class
