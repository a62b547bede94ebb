' Stand-in for the auth server: email + password sign-in, refresh and logout (Tokens.vb), the SSO
' options of an address's company, and a SAML identity provider that asks for the user's password
' and hands the tokens back at /api/auth/saml/complete (in the fragment).
Public Class AuthRoutes
    Implements IRouteGroup

    Public Sub Register(routes As RouteTable) Implements IRouteGroup.Register
        routes.Add("POST", "/api/auth/login", False, AddressOf Login)
        routes.Add("POST", "/api/auth/refresh", False, AddressOf Refresh)
        routes.Add("POST", "/api/auth/logout", False, Sub(ctx)
                                                           Tokens.Revoke(ctx.BodyJson().Value(Of String)("refresh_token"))
                                                           ctx.Json(200, New JObject From {{"detail", "Signed out"}})
                                                       End Sub)
        routes.Add("GET", "/api/auth/sso/options", False, AddressOf SsoOptions)
        routes.Add("POST", "/api/auth/saml/initiate", False, AddressOf SamlInitiate)
        routes.Add("GET", "/api/auth/saml/login", False, Sub(ctx) SamlPage(ctx, ""))
        routes.Add("POST", "/api/auth/saml/login", False, AddressOf SamlLogin)
    End Sub

    ''' <summary>The user with this email and password, or Nothing.</summary>
    Private Shared Function CheckPassword(email As String, password As String) As JObject
        Dim user = Tokens.FindUser("email", If(email, "").Trim())
        Return If(user IsNot Nothing AndAlso user.Value(Of String)("password") = password, user, Nothing)
    End Function

    Private Sub Login(ctx As RequestContext)
        Dim body = ctx.BodyJson()
        Dim user = CheckPassword(body.Value(Of String)("email"), body.Value(Of String)("password"))
        If user Is Nothing Then
            ctx.Json(401, New JObject From {{"detail", "Invalid email or password"}})
        Else
            ctx.Json(200, Tokens.Issue(user))
        End If
    End Sub

    Private Sub Refresh(ctx As RequestContext)
        Dim user = Tokens.Redeem(ctx.BodyJson().Value(Of String)("refresh_token"))
        If user Is Nothing Then
            ctx.Json(401, New JObject From {{"detail", "Invalid refresh token"}})
        Else
            ctx.Json(200, Tokens.Issue(user))
        End If
    End Sub

    ''' <summary>The company whose domains hold the address's domain, or Nothing.</summary>
    Private Shared Function CompanyOf(email As String) As JObject
        Dim domain = If(email, "").Split("@"c).Last().Trim()
        SyncLock Store.Gate
            Return Store.Collection("companies").OfType(Of JObject)().FirstOrDefault(
                Function(c) c("domains").Values(Of String)().Contains(domain, StringComparer.OrdinalIgnoreCase))
        End SyncLock
    End Function

    Private Sub SsoOptions(ctx As RequestContext)
        Dim company = CompanyOf(ctx.Query("email"))
        If company Is Nothing Then
            ctx.Json(404, New JObject From {{"detail", "No company for this address"}})
            Return
        End If
        ctx.Json(200, New JObject From {{"company_id", company("id")}, {"providers", company("providers")}, {"saml", company("saml")}})
    End Sub

    Private Sub SamlInitiate(ctx As RequestContext)
        Dim body = ctx.BodyJson()
        Dim company = CompanyOf(body.Value(Of String)("email"))
        If company Is Nothing OrElse company.Value(Of Integer)("id") <> body.Value(Of Integer)("company_id") OrElse
           Not company("providers").Values(Of String)().Contains("saml") Then
            ctx.Json(400, New JObject From {{"detail", "SAML is not available for this address"}})
            Return
        End If
        Dim start = $"http://{ctx.Request.Url.Authority}/api/auth/saml/login?email={Uri.EscapeDataString(body.Value(Of String)("email"))}"
        ctx.Json(200, New JObject From {{"redirect_url", start}})
    End Sub

    ' The identity provider's page: the address and a password field.
    Private Sub SamlPage(ctx As RequestContext, message As String)
        Dim email = Net.WebUtility.HtmlEncode(If(ctx.Query("email"), ""))
        Html(ctx, If(message = "", 200, 401), $"<form method=""post""><p>{Net.WebUtility.HtmlEncode(message)}</p>" &
             $"<input name=""email"" value=""{email}""><input name=""password"" type=""password""><button>Sign in</button></form>")
    End Sub

    Private Sub SamlLogin(ctx As RequestContext)
        Dim form = ctx.BodyText().Split("&"c).Select(Function(p) p.Split({"="c}, 2)).Where(Function(p) p.Length = 2).
            ToDictionary(Function(p) p(0), Function(p) Uri.UnescapeDataString(p(1).Replace("+", " ")))
        Dim user = CheckPassword(If(form.ContainsKey("email"), form("email"), ""), If(form.ContainsKey("password"), form("password"), ""))
        If user Is Nothing Then
            SamlPage(ctx, "Invalid email or password")
            Return
        End If
        Dim issued = Tokens.Issue(user)
        ctx.Http.Response.Redirect($"/api/auth/saml/complete#access_token={issued.Value(Of String)("access_token")}&refresh_token={issued.Value(Of String)("refresh_token")}")
    End Sub

    Private Shared Sub Html(ctx As RequestContext, status As Integer, body As String)
        ctx.Bytes(status, "text/html; charset=utf-8", Encoding.UTF8.GetBytes("<!doctype html><html><body>" & body & "</body></html>"))
    End Sub
End Class
