Imports Newtonsoft.Json

''' <summary>
''' The last writing-style list seen from the backend, as a JSON file in the cache folder, with the
''' user it belongs to. Shown while the backend cannot be reached.
''' </summary>
Public Module WritingStyleCache

    Private Function CacheFile() As String
        Return Path.Combine(PluginPaths.CacheDirectory, "writing-styles.json")
    End Function

    Public Sub Save(snapshot As WritingStyleSnapshot)
        Try
            If String.IsNullOrEmpty(PluginPaths.EnsureDirectory(PluginPaths.CacheDirectory)) Then Return
            File.WriteAllText(CacheFile(), JsonConvert.SerializeObject(snapshot, Formatting.Indented), Text.Encoding.UTF8)
        Catch
        End Try
    End Sub

    ''' <summary>The cached snapshot, or Nothing when there is none or it cannot be read.</summary>
    Public Function Load() As WritingStyleSnapshot
        Try
            If Not File.Exists(CacheFile()) Then Return Nothing
            Return JsonConvert.DeserializeObject(Of WritingStyleSnapshot)(File.ReadAllText(CacheFile(), Text.Encoding.UTF8))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>Deletes the cache unless it was saved for this owner (an unreadable one too).</summary>
    Public Sub ClearUnlessOwnedBy(owner As String)
        Dim snapshot = Load()
        If snapshot IsNot Nothing AndAlso String.Equals(snapshot.Owner, If(owner, ""), StringComparison.Ordinal) Then Return
        Try
            If File.Exists(CacheFile()) Then File.Delete(CacheFile())
        Catch
        End Try
    End Sub

End Module
