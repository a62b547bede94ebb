' Caches a per-service settings JSON object in a file under the plugin cache directory, wrapped
' with the service name and the UTC time it was written. Save builds the wrapper and writes it
' through a temporary file. Load returns only the inner "settings" object. FetchedUtc reads the
' stored time back so callers can judge how old the cache is. All three swallow errors, so a
' failure shows up as nothing written or as Nothing returned.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ManagedSettingsCache

    Public Function CacheFilePath(service As String) As String
        If String.IsNullOrWhiteSpace(service) Then
            Return ""
        End If
        ' The file uses the cache directory and a "settings-" prefix, so it never collides with
        ' the preference files.
        Return System.IO.Path.Combine(PluginPaths.CacheDirectory, $"settings-{service.ToLowerInvariant()}.json")
    End Function

    Public Sub Save(service As String, payload As JObject)
        If payload Is Nothing Then Exit Sub
        Dim path = CacheFilePath(service)
        If String.IsNullOrEmpty(path) Then Exit Sub

        ' Save returns nothing, so a failed directory check or write is invisible to the caller.
        Try
            If String.IsNullOrEmpty(PluginPaths.EnsureDirectory(PluginPaths.CacheDirectory)) Then
                Exit Sub
            End If

            Dim wrapper As New JObject From {
                {"service", service},
                {"fetched_utc", DateTime.UtcNow.ToString("o", System.Globalization.CultureInfo.InvariantCulture)},
                {"settings", payload}
            }
            Dim tmp = path & ".tmp"
            System.IO.File.WriteAllText(tmp, JsonConvert.SerializeObject(wrapper, Formatting.Indented), System.Text.Encoding.UTF8)
            If System.IO.File.Exists(path) Then System.IO.File.Delete(path)
            System.IO.File.Move(tmp, path)
        Catch ex As Exception
        End Try
    End Sub

    Public Function Load(service As String) As JObject
        Dim path = CacheFilePath(service)
        If String.IsNullOrEmpty(path) OrElse Not System.IO.File.Exists(path) Then Return Nothing
        Try
            Dim raw = System.IO.File.ReadAllText(path, System.Text.Encoding.UTF8)
            If String.IsNullOrWhiteSpace(raw) Then Return Nothing
            Dim wrapper = TryCast(JToken.Parse(raw), JObject)
            If wrapper Is Nothing Then Return Nothing
            ' A wrapper without a "settings" object reads the same as having no cache.
            Return TryCast(wrapper("settings"), JObject)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function FetchedUtc(service As String) As DateTime?
        Dim path = CacheFilePath(service)
        If String.IsNullOrEmpty(path) OrElse Not System.IO.File.Exists(path) Then Return Nothing
        Try
            Dim raw = System.IO.File.ReadAllText(path, System.Text.Encoding.UTF8)
            ' The stamp is kept as its "o" text (not turned into a culture-formatted date) for TryParse below.
            Dim wrapper = TryCast(JsonConvert.DeserializeObject(Of JToken)(raw, New JsonSerializerSettings With {.DateParseHandling = DateParseHandling.None}), JObject)
            If wrapper Is Nothing Then Return Nothing
            Dim value = wrapper("fetched_utc")
            If value Is Nothing Then Return Nothing
            Dim parsed As DateTime
            ' RoundtripKind keeps the trailing "Z" as DateTimeKind.Utc, so the value is not
            ' shifted to local time; unparseable text falls through to Nothing.
            If DateTime.TryParse(value.ToString(), System.Globalization.CultureInfo.InvariantCulture,
                                 System.Globalization.DateTimeStyles.RoundtripKind, parsed) Then
                Return parsed
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

End Module
