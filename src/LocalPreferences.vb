' Keeps per-service user preferences as a flat JSON object of string values in a file under the
' plugin root, restricted to the keys that OfficeSettingsCatalog.LocalPreferenceKeys allows for
' that service. Load reads the file and drops unknown keys. Save merges new values over stored
' ones through MergeForSave and writes only allowed keys. SaveValue is a one-key Load-then-Save,
' and Apply pushes loaded values into a shared context. Missing, empty, malformed or unreadable
' files all read as no preferences rather than raising.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module LocalPreferences

    Public Function PreferenceFilePath(service As String) As String
        If String.IsNullOrWhiteSpace(service) Then
            Return ""
        End If
        ' The service is lowercased, so "Word" and "word" share one file; a blank service gives
        ' "", which every caller treats as no file.
        Return System.IO.Path.Combine(PluginPaths.RootDirectory, $"preferences-{service.ToLowerInvariant()}.json")
    End Function

    Public Function Load(service As String) As Dictionary(Of String, String)
        Dim cleaned As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Dim path = PreferenceFilePath(service)
        If String.IsNullOrEmpty(path) OrElse Not System.IO.File.Exists(path) Then
            Return cleaned
        End If

        ' Read or parse errors are swallowed, so callers get whatever was collected before the
        ' failure, normally an empty dictionary.
        Try
            Dim raw = System.IO.File.ReadAllText(path, System.Text.Encoding.UTF8)
            If String.IsNullOrWhiteSpace(raw) Then Return cleaned

            ' A top-level array or scalar is not treated as preferences and yields an empty
            ' result.
            Dim parsed = TryCast(JToken.Parse(raw), JObject)
            If parsed Is Nothing Then Return cleaned

            Dim allowed = OfficeSettingsCatalog.LocalPreferenceKeys(service)
            For Each prop As JProperty In parsed.Properties()
                ' Keys outside the catalog are dropped here, and since Save rebuilds from Load,
                ' they also disappear from the file on the next save.
                If Not allowed.Contains(prop.Name) Then Continue For
                cleaned(prop.Name) = TokenToString(prop.Value)
            Next
        Catch ex As Exception
        End Try

        Return cleaned
    End Function

    Public Sub Apply(ByRef context As SharedContext.ISharedContext)
        If context Is Nothing Then Exit Sub
        Dim service = OfficeSettingsCatalog.ServiceFromRDV(context.RDV)
        If String.IsNullOrEmpty(service) Then Exit Sub

        Dim values = Load(service)
        For Each kvp In values
            ' Each setting is applied on its own, so one rejected value does not stop the rest.
            Try
                SharedMethods.SetSettingValue(kvp.Key, kvp.Value, context)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Public Function Save(service As String, values As IDictionary(Of String, String)) As Boolean
        Dim path = PreferenceFilePath(service)
        ' Save reports False for a blank service, Nothing values, a directory that cannot be
        ' ensured, or any I/O error.
        If String.IsNullOrEmpty(path) OrElse values Is Nothing Then Return False

        Try
            If String.IsNullOrEmpty(PluginPaths.EnsureDirectory(PluginPaths.RootDirectory)) Then
                Return False
            End If

            Dim allowed = OfficeSettingsCatalog.LocalPreferenceKeys(service)
            ' For example, stored {a:"1", b:"2"} with values {b:"3"} merges to {a:"1", b:"3"}, and
            ' allowed keys absent from both are left out.
            Dim merged = MergeForSave(allowed, Load(service), values)

            Dim payload As New JObject
            For Each key In allowed
                Dim value As String = Nothing
                If merged.TryGetValue(key, value) Then
                    payload(key) = If(value, "")
                End If
            Next

            ' The JSON is written to a temporary file first, so a failed write leaves the existing
            ' preferences file untouched.
            Dim tmp = path & ".tmp"
            System.IO.File.WriteAllText(tmp, JsonConvert.SerializeObject(payload, Formatting.Indented), System.Text.Encoding.UTF8)
            If System.IO.File.Exists(path) Then System.IO.File.Delete(path)
            System.IO.File.Move(tmp, path)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function MergeForSave(allowed As IEnumerable(Of String),
                                 stored As IDictionary(Of String, String),
                                 values As IDictionary(Of String, String)) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.Ordinal)
        If allowed Is Nothing Then Return result

        For Each key In allowed
            Dim value As String = Nothing
            ' Incoming values win over stored ones, and a Nothing incoming value becomes "", which
            ' clears the stored entry instead of keeping it.
            If values IsNot Nothing AndAlso values.TryGetValue(key, value) Then
                result(key) = If(value, "")
            ElseIf stored IsNot Nothing AndAlso stored.TryGetValue(key, value) Then
                result(key) = If(value, "")
            End If
        Next
        Return result
    End Function

    Public Function SaveValue(service As String, key As String, value As String) As Boolean
        If String.IsNullOrWhiteSpace(service) OrElse String.IsNullOrWhiteSpace(key) Then Return False

        ' Unknown keys are rejected before the disk is read or written.
        If Not OfficeSettingsCatalog.LocalPreferenceKeys(service).Contains(key) Then
            Return False
        End If

        Dim settings = Load(service)
        settings(key) = If(value, "")
        Return Save(service, settings)
    End Function

    Private Function TokenToString(token As JToken) As String
        If token Is Nothing Then Return ""
        Select Case token.Type
            Case JTokenType.Boolean
                ' JSON true becomes "True" and false becomes "False", while numbers and strings
                ' use their plain text, for example 12 becomes "12".
                Return If(token.ToObject(Of Boolean)(), "True", "False")
            Case JTokenType.Null, JTokenType.Undefined
                Return ""
            Case Else
                Return token.ToString()
        End Select
    End Function
End Module
