' Stand-in for the Copilot API's writing styles: the seed's presets for everyone, each user's own
' styles (at most writing_style_limit, names unique per user, name and text checked as the
' contract sets out) and each user's default-style preference.
Public Class WritingStyleRoutes
    Implements IRouteGroup

    Private Const MaxNameLength As Integer = 120
    Private Const MaxTextLength As Integer = 20000

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        ' The preference routes go first: "preference" would match {id} as well.
        routes.Add("GET", "/api/client/copilot/writing-styles/preference", True, Sub(ctx) ctx.Json(200, Preference(ctx.User)))
        routes.Add("PUT", "/api/client/copilot/writing-styles/preference", True, AddressOf SetPreference)
        routes.Add("GET", "/api/client/copilot/writing-styles", True, AddressOf List)
        routes.Add("POST", "/api/client/copilot/writing-styles", True, Sub(ctx) Save(ctx, Nothing))
        routes.Add("PUT", "/api/client/copilot/writing-styles/{id}", True, Sub(ctx) Save(ctx, ctx.Params("id")))
        routes.Add("DELETE", "/api/client/copilot/writing-styles/{id}", True, AddressOf Delete)
    End Sub

    Private Shared Function Limit() As Integer
        Return If(Store.Data.Value(Of Integer?)("writing_style_limit"), 10)
    End Function

    Private Shared Function Owned(user As JObject) As List(Of JObject)
        Return Store.Collection("writing_styles").OfType(Of JObject)().Where(Function(s) s.Value(Of String)("user_id") = user.Value(Of String)("id")).ToList()
    End Function

    ''' <summary>The presets and the user's own styles, as the client sees them.</summary>
    Private Shared Function Visible(user As JObject) As List(Of JObject)
        Dim presets = Store.Collection("writing_style_presets").OfType(Of JObject)().Select(Function(p) Shown(p, True))
        Return presets.Concat(Owned(user).Select(Function(s) Shown(s, False))).ToList()
    End Function

    Private Shared Function Shown(style As JObject, preset As Boolean) As JObject
        Return New JObject From {{"id", style("id")}, {"name", style("name")}, {"description", style("description")},
                                 {"instructions", style("instructions")}, {"is_preset", preset}}
    End Function

    Private Sub List(ctx As RequestContext)
        SyncLock Store.Gate
            Dim items = Visible(ctx.User)
            ctx.Json(200, New JObject From {{"items", New JArray(items)}, {"total", items.Count}, {"limit", Limit()}})
        End SyncLock
    End Sub

    ''' <summary>Creates (id Nothing) or updates one of the user's styles.</summary>
    Private Sub Save(ctx As RequestContext, id As String)
        Dim body = ctx.BodyJson()
        Dim name = If(body.Value(Of String)("name"), "").Trim()
        Dim text = If(body.Value(Of String)("instructions"), "").Trim()
        SyncLock Store.Gate
            Dim mine = Owned(ctx.User)
            Dim style = mine.FirstOrDefault(Function(s) s.Value(Of String)("id") = id)
            Dim problem As String = Nothing
            Dim status = 422
            If id IsNot Nothing AndAlso style Is Nothing Then
                problem = "Writing style not found"
                status = 404
            ElseIf name.Length = 0 OrElse name.Length > MaxNameLength Then
                problem = $"The name must have 1 to {MaxNameLength} characters"
            ElseIf text.Length = 0 OrElse text.Length > MaxTextLength Then
                problem = $"The instructions must have 1 to {MaxTextLength} characters"
            ElseIf mine.Any(Function(s) s IsNot style AndAlso String.Equals(s.Value(Of String)("name"), name, StringComparison.OrdinalIgnoreCase)) Then
                problem = "A writing style with this name already exists"
                status = 409
            ElseIf style Is Nothing AndAlso mine.Count >= Limit() Then
                problem = $"You can keep at most {Limit()} writing styles"
                status = 409
            End If
            If problem IsNot Nothing Then
                ctx.Json(status, New JObject From {{"detail", problem}})
                Return
            End If
            If style Is Nothing Then
                style = New JObject From {{"id", Store.NextId()}, {"user_id", ctx.User("id")}}
                Store.Collection("writing_styles").Add(style)
            End If
            style("name") = name
            style("description") = If(body.Value(Of String)("description"), "")
            style("instructions") = text
            ctx.Json(If(id Is Nothing, 201, 200), Shown(style, False))
        End SyncLock
    End Sub

    Private Sub Delete(ctx As RequestContext)
        SyncLock Store.Gate
            Dim style = Owned(ctx.User).FirstOrDefault(Function(s) s.Value(Of String)("id") = ctx.Params("id"))
            If style Is Nothing Then
                ctx.Json(404, New JObject From {{"detail", "Writing style not found"}})
                Return
            End If
            style.Remove()
            Dim pref = PreferenceRow(ctx.User)
            If pref.Value(Of String)("default_style_id") = ctx.Params("id") Then pref("default_style_id") = Nothing
            ctx.Bytes(204, "application/json", New Byte() {})
        End SyncLock
    End Sub

    Private Shared Function PreferenceRow(user As JObject) As JObject
        Dim rows = Store.Collection("writing_style_preferences")
        Dim row = rows.OfType(Of JObject)().FirstOrDefault(Function(r) r.Value(Of String)("user_id") = user.Value(Of String)("id"))
        If row Is Nothing Then
            row = New JObject From {{"user_id", user("id")}, {"default_style_id", Nothing}}
            rows.Add(row)
        End If
        Return row
    End Function

    ''' <summary>The chosen default, and the style in effect: the default, else the first preset.</summary>
    Private Shared Function Preference(user As JObject) As JObject
        SyncLock Store.Gate
            Dim chosen = PreferenceRow(user)("default_style_id")
            Dim styles = Visible(user)
            Dim effective = If(styles.FirstOrDefault(Function(s) chosen.Type <> JTokenType.Null AndAlso s.Value(Of String)("id") = chosen.ToString()),
                               styles.FirstOrDefault(Function(s) s.Value(Of Boolean)("is_preset")))
            Return New JObject From {{"enabled", True}, {"default_style_id", chosen}, {"effective_style", effective}}
        End SyncLock
    End Function

    Private Sub SetPreference(ctx As RequestContext)
        Dim chosen = ctx.BodyJson()("default_style_id")
        SyncLock Store.Gate
            If chosen IsNot Nothing AndAlso chosen.Type <> JTokenType.Null AndAlso
               Not Visible(ctx.User).Any(Function(s) s.Value(Of String)("id") = chosen.ToString()) Then
                ctx.Json(404, New JObject From {{"detail", "Writing style not found"}})
                Return
            End If
            PreferenceRow(ctx.User)("default_style_id") = If(chosen, JValue.CreateNull())
        End SyncLock
        ctx.Json(200, Preference(ctx.User))
    End Sub
End Class
