' Decides whether the SsoUseOfficeIdentity setting is on. The answer is off when no plugin service
' is set, when no settings can be found, or when any exception occurs. It prefers the settings
' already loaded in the session and only then reads the cache for that plugin service. ReadBoolean
' coerces the JSON value loosely.
Imports Newtonsoft.Json.Linq

''' <summary>
''' Reads the backend <c>SsoUseOfficeIdentity</c> setting from the loaded
''' managed settings, falling back to the cached copy.
''' </summary>
Public Module OfficeIdentityPolicy

    Public Const SettingName As String = "SsoUseOfficeIdentity"

    Public Function IsEnabled() As Boolean
        Try
            Dim pluginService As String = AppSession.OfficePluginService
            If String.IsNullOrWhiteSpace(pluginService) Then Return False

            Dim payload As JObject = AppSession.LoadedManagedSettings
            If payload Is Nothing Then payload = ManagedSettingsCache.Load(pluginService)
            If payload Is Nothing Then Return False

            Return ReadBoolean(payload, SettingName)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ReadBoolean(payload As JObject, name As String) As Boolean
        Dim value As JToken = payload(name)
        If value Is Nothing OrElse value.Type = JTokenType.Null Then Return False
        Select Case value.Type
            Case JTokenType.Boolean
                Return value.ToObject(Of Boolean)()
            Case JTokenType.Integer, JTokenType.Float
                ' Any non-zero number is on: 0.5 gives True and 0 gives False.
                Return value.ToObject(Of Double)() <> 0.0
            Case JTokenType.String
                Dim text As String = If(value.ToObject(Of String)(), "").Trim()
                If text.Length = 0 Then Return False
                Dim parsed As Boolean
                ' Boolean.TryParse accepts "true" or "false" in any case. Other text is on only
                ' for "1", "yes" or "on", so "2" or "no" give False.
                If Boolean.TryParse(text, parsed) Then Return parsed
                Return text = "1" OrElse
                       String.Equals(text, "yes", StringComparison.OrdinalIgnoreCase) OrElse
                       String.Equals(text, "on", StringComparison.OrdinalIgnoreCase)
        End Select
        ' Arrays, objects and other token types fall through to off.
        Return False
    End Function

End Module
