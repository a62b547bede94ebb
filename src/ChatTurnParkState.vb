Imports Newtonsoft.Json.Linq

''' <summary>
''' Client view of a chat turn that the server parks until the user answers.
''' A turn is parked by a <c>question</c> event, by an end whose status is
''' <c>awaiting_*</c>, or by an end whose message data carries a
''' <c>question_card</c>. The first parsed card of the turn is kept.
''' </summary>
Public NotInheritable Class ChatTurnParkState

    ' Every non-terminal status starts with "awaiting_".
    Private Const AwaitingStatusPrefix As String = "awaiting_"

    ''' <summary>
    ''' Only ever set to True here and never cleared, so each new turn needs a new instance.
    ''' </summary>
    Public ReadOnly Property IsParked As Boolean
    Public ReadOnly Property Card As ChatQuestionCard

    ''' <summary>
    ''' Observe a structured <c>question</c> stream event. The turn is parked
    ''' whether or not the payload holds a usable card.
    ''' </summary>
    Public Sub ObserveQuestionEvent(data As JObject)
        _IsParked = True
        TakeCard(data)
    End Sub

    ''' <summary>
    ''' Observe a final-message data block;
    ''' <c>awaiting_*</c> means the turn is parked until a resume.
    ''' </summary>
    Public Sub ObserveEndMessage(messageData As JObject)
        If messageData Is Nothing Then Return
        Dim status = messageData("status")?.ToString()
        ' Ordinal and case-sensitive: "Awaiting_input" does not park the turn, but
        ' "awaiting_input" does.
        If status IsNot Nothing AndAlso status.StartsWith(AwaitingStatusPrefix, StringComparison.Ordinal) Then
            _IsParked = True
        End If
        ' A question_card that is a string or an array casts to Nothing and is ignored.
        If TakeCard(TryCast(messageData("question_card"), JObject)) Then
            _IsParked = True
        End If
    End Sub

    ' Store the first parsed card this turn; False for absent, malformed, or an
    ' already-held card.
    Private Function TakeCard(payload As JObject) As Boolean
        ' The first card wins: a later valid card in the same turn is dropped, and the call
        ' returns False.
        If _Card IsNot Nothing OrElse payload Is Nothing Then Return False
        Dim parsed = ChatQuestionCard.TryParse(payload)
        If parsed Is Nothing Then Return False
        _Card = parsed
        Return True
    End Function

End Class
