' Fetches the settings object for one service by sending an authenticated GET to the session's API
' base URL and unwrapping the "data" and "settings" objects from the JSON reply. Every failure
' path returns Nothing instead of throwing.
Imports System.Net.Http
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SharedLibrary.ApplicationSession

Public Class OfficePluginSettingsClient
    Public Async Function GetSettingsAsync(service As String, Optional cancellationToken As CancellationToken = Nothing) As Task(Of JObject)
        ' A null or empty service returns before any authentication or network call.
        If String.IsNullOrEmpty(service) Then Return Nothing

        If Not Await AppSession.EnsureAuthenticatedAsync(True) Then Return Nothing

        ' Trimming the trailing slash gives one slash before "api" whether or not the base URL
        ' ends with "/"; escaping the service stops characters such as "&" from splitting the
        ' query.
        Dim url As String = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client" & "/office-plugin-settings?service=" & Uri.EscapeDataString(service)

        Try
            Using request As New HttpRequestMessage(HttpMethod.Get, url)
                request.Headers.Add("accept", "application/json")
                Using response As HttpResponseMessage = Await AppSession.Auth.SendAuthenticatedRequestAsync(request, HttpCompletionOption.ResponseContentRead, cancellationToken, Nothing)
                    If Not response.IsSuccessStatusCode Then Return Nothing
                    Dim responseJson As String = Await response.Content.ReadAsStringAsync()
                    If String.IsNullOrWhiteSpace(responseJson) Then Return Nothing

                    Dim token As JToken
                    Try
                        token = JToken.Parse(responseJson)
                    Catch
                        Return Nothing
                    End Try
                    ' A JSON array or scalar body counts as no settings.
                    Dim jsonObj As JObject = TryCast(token, JObject)
                    If jsonObj Is Nothing Then Return Nothing

                    Dim data As JObject = TryCast(jsonObj("data"), JObject)
                    If data Is Nothing Then Return Nothing

                    ' For example, {"data":{"settings":null}} also gives Nothing.
                    Return TryCast(data("settings"), JObject)
                End Using
            End Using
        Catch ex As Exception
            ' Any exception here, cancellation included, also gives Nothing, so callers cannot
            ' tell a failure from missing settings.
            Return Nothing
        End Try
    End Function
End Class
