' Stand-in for the Copilot API's catalog routes: the curated model list, the user's general-chat
' flow and its runtime per model, the list of flows, and the Office plugin settings per service.
' All read from the seed.
Public Class CopilotRoutes
    Implements IRouteGroup

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("GET", "/api/client/models/curated", True, Sub(ctx) ctx.Json(200, New JObject From {{"items", Store.Collection("curated_models")}}))
        routes.Add("GET", "/api/client/copilot/general-chat", True, Sub(ctx) ctx.Json(200, New JObject From {{"data", Store.Data("general_chat")}}))
        routes.Add("GET", "/api/client/copilot/general-chat/runtime", True, AddressOf Runtime)
        routes.Add("GET", "/api/client/copilot/flows", True, Sub(ctx) ctx.Json(200, New JObject From {{"items", Store.Collection("flows")}}))
        routes.Add("GET", "/api/client/office-plugin-settings", True, AddressOf PluginSettings)
    End Sub

    ''' <summary>The general-chat runtime for a chat model of the catalog.</summary>
    Private Sub Runtime(ctx As RequestContext)
        Dim model = ctx.Query("model_name")
        Dim known = Store.Collection("curated_models").OfType(Of JObject)().Any(
            Function(m) m.Value(Of String)("type") = "chat" AndAlso m.Value(Of String)("id").EndsWith(":" & model))
        If String.IsNullOrEmpty(model) OrElse Not known Then
            ctx.Json(404, New JObject From {{"detail", "Unknown model: " & model}})
            Return
        End If
        Dim flow = DirectCast(Store.Data("general_chat"), JObject)
        ctx.Json(200, New JObject From {
            {"flow_id", flow("flow_id")}, {"model_name", model},
            {"partition_id", ctx.Query("partition_id")}, {"runtime_type", flow("runtime_type")}})
    End Sub

    Private Sub PluginSettings(ctx As RequestContext)
        Dim service = If(ctx.Query("service"), "").ToLowerInvariant()
        Dim settings = TryCast(Store.Data("office_plugin_settings")?(service), JObject)
        If settings Is Nothing Then
            ctx.Json(404, New JObject From {{"detail", "Unknown service: " & service}})
            Return
        End If
        ctx.Json(200, New JObject From {{"data", New JObject From {{"service", service}, {"settings", settings}}}})
    End Sub
End Class
