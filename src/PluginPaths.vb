''' <summary>
''' The library's folders under the user's local application data.
''' </summary>
Public Module PluginPaths
    Public ReadOnly Property RootDirectory As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Syravio AI Assistant")
        End Get
    End Property

    Public ReadOnly Property CacheDirectory As String
        Get
            Return Path.Combine(RootDirectory, "cache")
        End Get
    End Property

    ''' <summary>Creates the folder when missing; returns its path, or "" when it cannot be created.</summary>
    Public Function EnsureDirectory(folder As String) As String
        Try
            Directory.CreateDirectory(folder)
            Return folder
        Catch
            Return ""
        End Try
    End Function
End Module
