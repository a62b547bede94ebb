' Stand-in for the Copilot API's prompt library: the user's prompts (filtered by type, search text
' and folder, paged) and the prompt folders, from the seed.
Public Class PromptRoutes
    Implements IRouteGroup

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("GET", "/api/client/copilot/prompt/my-prompts", True, AddressOf MyPrompts)
        routes.Add("GET", "/api/client/copilot/prompt/folders/folders", True, Sub(ctx) ctx.Json(200, New JObject From {{"items", Store.Collection("prompt_folders")}}))
    End Sub

    Private Sub MyPrompts(ctx As RequestContext)
        Dim search = If(ctx.Query("search"), "")
        Dim matches = Store.Collection("prompts").OfType(Of JObject)().Where(Function(p)
            Return (ctx.Query("prompt_type") Is Nothing OrElse p.Value(Of String)("prompt_type") = ctx.Query("prompt_type")) AndAlso
                   (ctx.Query("folder_id") Is Nothing OrElse p.Value(Of String)("folder_id") = ctx.Query("folder_id")) AndAlso
                   (p.Value(Of String)("name") & " " & p.Value(Of String)("description")).IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0
        End Function).ToList()
        Dim page, size As Integer
        If Not Integer.TryParse(ctx.Query("page"), page) OrElse page < 1 Then page = 1
        If Not Integer.TryParse(ctx.Query("size"), size) OrElse size < 1 Then size = 50
        ctx.Json(200, New JObject From {
            {"items", New JArray(matches.Skip((page - 1) * size).Take(size))},
            {"total", matches.Count}, {"page", page}, {"size", size}})
    End Sub
End Class
