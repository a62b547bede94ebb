' Stand-in token service of the backend API: JWT-shaped access tokens (for 900 seconds) signed with a key made at start,
' and refresh tokens kept in memory.
Imports System.Security.Cryptography

Public Module Tokens
    Private ReadOnly Key As Byte() = Guid.NewGuid().ToByteArray()
    Private ReadOnly RefreshTokens As New Dictionary(Of String, String)(StringComparer.Ordinal)

    ''' <summary>A new access token and refresh token for the user, as the login answer.</summary>
    Public Function Issue(user As JObject) As JObject
        Dim refresh = Convert.ToBase64String(Guid.NewGuid().ToByteArray()).TrimEnd("="c).Replace("+", "-").Replace("/", "_")
        SyncLock RefreshTokens
            RefreshTokens(refresh) = user.Value(Of String)("id")
        End SyncLock
        Dim payload As New JObject From {
            {"sub", user.Value(Of String)("id")}, {"email", user.Value(Of String)("email")},
            {"name", user.Value(Of String)("name")},
            {"exp", DateTimeOffset.UtcNow.ToUnixTimeSeconds() + 900}}
        Dim body = B64(Encoding.UTF8.GetBytes("{""alg"":""HS256"",""typ"":""JWT""}")) & "." & B64(Encoding.UTF8.GetBytes(payload.ToString(Newtonsoft.Json.Formatting.None)))
        Return New JObject From {{"access_token", body & "." & Sign(body)}, {"refresh_token", refresh}, {"token_type", "bearer"}}
    End Function

    ''' <summary>The user a refresh token was issued to, or Nothing; the token is used up.</summary>
    Public Function Redeem(refresh As String) As JObject
        Dim userId As String = Nothing
        SyncLock RefreshTokens
            If refresh Is Nothing OrElse Not RefreshTokens.TryGetValue(refresh, userId) Then Return Nothing
            RefreshTokens.Remove(refresh)
        End SyncLock
        Return FindUser("id", userId)
    End Function

    Public Sub Revoke(refresh As String)
        SyncLock RefreshTokens
            If refresh IsNot Nothing Then RefreshTokens.Remove(refresh)
        End SyncLock
    End Sub

    ''' <summary>The user of the request's bearer token, or Nothing when it is missing, forged or expired.</summary>
    Public Function UserFromRequest(request As HttpListenerRequest) As JObject
        Dim header = request.Headers("Authorization")
        If header Is Nothing OrElse Not header.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Dim parts = header.Substring(7).Trim().Split("."c)
        If parts.Length <> 3 OrElse Sign(parts(0) & "." & parts(1)) <> parts(2) Then Return Nothing
        Dim payload = JObject.Parse(Encoding.UTF8.GetString(Unb64(parts(1))))
        If payload.Value(Of Long)("exp") <= DateTimeOffset.UtcNow.ToUnixTimeSeconds() Then Return Nothing
        Return FindUser("id", payload.Value(Of String)("sub"))
    End Function

    Public Function FindUser(field As String, value As String) As JObject
        SyncLock Store.Gate
            Return Store.Collection("users").OfType(Of JObject)().FirstOrDefault(
                Function(u) String.Equals(u.Value(Of String)(field), value, StringComparison.OrdinalIgnoreCase))
        End SyncLock
    End Function

    Private Function Sign(body As String) As String
        Using hmac As New HMACSHA256(Key)
            Return B64(hmac.ComputeHash(Encoding.ASCII.GetBytes(body)))
        End Using
    End Function

    Private Function B64(data As Byte()) As String
        Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+", "-").Replace("/", "_")
    End Function

    Private Function Unb64(text As String) As Byte()
        Dim s = text.Replace("-", "+").Replace("_", "/")
        Return Convert.FromBase64String(s.PadRight(s.Length + (4 - s.Length Mod 4) Mod 4, "="c))
    End Function
End Module
