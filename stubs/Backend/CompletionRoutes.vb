' Stand-in for the LLM behind the Copilot API: Office completions and the LiteLLM proxy's chat
' completions. No model can be had here, so each answer is built from the request: the text sent
' comes back as the answer (the last user message for the proxy).
Public Class CompletionRoutes
    Implements IRouteGroup

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("POST", "/api/client/copilot/office/completions", True, AddressOf OfficeCompletion)
        routes.Add("POST", "/api/client/litellm-proxy/chat/completions", True, AddressOf ProxyCompletion)
    End Sub

    ''' <summary>The chat model asked for, the catalog's first when none is named, or Nothing when unknown.</summary>
    Private Shared Function ChatModel(requested As String) As String
        Dim chat = Store.Collection("curated_models").OfType(Of JObject)().Where(Function(m) m.Value(Of String)("type") = "chat").
            Select(Function(m) m.Value(Of String)("id").Split(":"c).Last()).ToList()
        If String.IsNullOrEmpty(requested) Then Return chat.FirstOrDefault()
        Return chat.FirstOrDefault(Function(m) m = requested)
    End Function

    Private Sub OfficeCompletion(ctx As RequestContext)
        Dim body = ctx.BodyJson()
        If String.IsNullOrWhiteSpace(body.Value(Of String)("action")) OrElse String.IsNullOrWhiteSpace(body.Value(Of String)("service")) Then
            ctx.Json(422, New JObject From {{"detail", "service and action are required"}})
            Return
        End If
        Dim model = ChatModel(Nothing)
        Dim answer As New JObject From {
            {"text", If(body.Value(Of String)("text"), "")}, {"model_ref", "litellm:" & model}, {"model_label", model},
            {"rounds", 1}, {"warnings", New JArray()}}
        If body("segments") IsNot Nothing Then answer("segments") = body("segments")
        ctx.Json(200, answer)
    End Sub

    Private Sub ProxyCompletion(ctx As RequestContext)
        Dim body = ctx.BodyJson()
        Dim messages = If(TryCast(body("messages"), JArray), New JArray()).OfType(Of JObject)().ToList()
        Dim model = ChatModel(body.Value(Of String)("model"))
        If messages.Count = 0 OrElse model Is Nothing Then
            ctx.Json(400, New JObject From {{"detail", If(model Is Nothing, "Unknown model: " & body.Value(Of String)("model"), "messages are required")}})
            Return
        End If
        Dim last = If(messages.LastOrDefault(Function(m) m.Value(Of String)("role") = "user"), messages.Last())
        ctx.Json(200, New JObject From {
            {"id", "chatcmpl-" & Store.NextId()}, {"object", "chat.completion"}, {"model", model},
            {"choices", New JArray(New JObject From {
                {"index", 0}, {"finish_reason", "stop"},
                {"message", New JObject From {{"role", "assistant"}, {"content", last("content")}}}})}})
    End Sub
End Class
