Imports Newtonsoft.Json.Linq

''' <summary>The files the library keeps in the user's folder: preferences, settings cache, consent, token.</summary>
Public Class StorageTests
    <Fact>
    Public Sub SavedPreferenceComesBackAndApplyPutsItIntoTheContext()
        ' The service name is matched regardless of case. Apply picks the service from the
        ' context's RDV and copies the stored value into INI_DictationCadence.
        Assert.True(LocalPreferences.SaveValue("Word", "DictationCadence", "fast"))
        Assert.Equal("fast", LocalPreferences.Load("word")("DictationCadence"))
        Dim context As ISharedContext = New HostExample.HostContext With {.RDV = "Microsoft Word 16"}
        LocalPreferences.Apply(context)
        Assert.Equal("fast", context.INI_DictationCadence)
    End Sub

    ''' <summary>
    ''' A key outside the catalog, a catalog key under a service whose catalog lacks it, and an
    ''' empty service name are all refused, and nothing is stored.
    ''' </summary>
    <Theory>
    <InlineData("word", "NoSuchKey")>
    <InlineData("powerpoint", "DictationCadence")>
    <InlineData("", "DictationCadence")>
    Public Sub AKeyOrServiceOutsideTheCatalogIsRefused(service As String, key As String)
        Assert.False(LocalPreferences.SaveValue(service, key, "x"))
        Assert.DoesNotContain(key, LocalPreferences.Load(service).Keys)
    End Sub

    ''' <summary>
    ''' A boolean is read back as its text True and JSON null as empty; a top-level array and
    ''' unparsable text give an empty dictionary, and unknown keys such as Dropped are never kept.
    ''' </summary>
    <Theory>
    <InlineData("{'DictationCadence': true, 'Dropped': 'x'}", "True")>
    <InlineData("{'DictationCadence': null}", "")>
    <InlineData("['DictationCadence']", Nothing)>
    <InlineData("{not json", Nothing)>
    Public Sub LoadKeepsOnlyCatalogKeysAndReadsBadFilesAsEmpty(content As String, expected As String)
        WritePreferences("excel", content)
        Dim values = LocalPreferences.Load("Excel")
        Assert.DoesNotContain("Dropped", values.Keys)
        If expected Is Nothing Then
            Assert.Empty(values)
        Else
            Assert.Equal(expected, values("DictationCadence"))
        End If
    End Sub

    <Fact>
    Public Sub SaveRewritesTheFileWithCatalogKeysAndAnExplicitNothingAsEmpty()
        WritePreferences("outlook", "{'Dropped': 'x', 'DictationCadence': 'slow'}")
        ' Save rewrites the whole file: the unknown Other passed in and the Dropped already
        ' present are both left out, while DictationCadence, absent from the call, keeps its
        ' stored value slow.
        Assert.True(LocalPreferences.Save("outlook", New Dictionary(Of String, String) From {{"Other", "y"}}))
        Assert.Equal("{""DictationCadence"":""slow""}", ReadCompact(LocalPreferences.PreferenceFilePath("outlook")))
        ' An explicit Nothing is written as an empty string rather than removing the key.
        Assert.True(LocalPreferences.Save("outlook", New Dictionary(Of String, String) From {{"DictationCadence", Nothing}}))
        Assert.Equal("{""DictationCadence"":""""}", ReadCompact(LocalPreferences.PreferenceFilePath("outlook")))
    End Sub

    <Fact>
    Public Sub ManagedSettingsAreCachedWithTheirFetchTime()
        ' The lower bound starts one second early, leaving slack below the recorded fetch time.
        Dim before = DateTime.UtcNow.AddSeconds(-1)
        ManagedSettingsCache.Save("Word", New JObject From {{"model", "m1"}})
        ' Saving Nothing afterwards leaves the cached settings in place, and service names match
        ' whatever their case.
        ManagedSettingsCache.Save("word", Nothing)
        Assert.Equal("m1", ManagedSettingsCache.Load("WORD").Value(Of String)("model"))
        Dim fetched = ManagedSettingsCache.FetchedUtc("word").Value
        Assert.Equal(DateTimeKind.Utc, fetched.Kind)
        Assert.InRange(fetched, before, DateTime.UtcNow)
    End Sub

    ''' <summary>
    ''' A settings value that is not an object makes Load give Nothing, though a readable
    ''' fetched_utc still yields a time; empty or unparsable content yields neither.
    ''' </summary>
    <Theory>
    <InlineData("{'fetched_utc': '2024-05-01T10:00:00.0000000Z', 'settings': ['x']}", True)>
    <InlineData("{'settings': 'text'}", False)>
    <InlineData("", False)>
    <InlineData("garbage", False)>
    Public Sub ABrokenSettingsCacheReadsAsNone(content As String, hasTime As Boolean)
        Directory.CreateDirectory(PluginPaths.CacheDirectory)
        File.WriteAllText(ManagedSettingsCache.CacheFilePath("excel"), content)
        Assert.Null(ManagedSettingsCache.Load("excel"))
        Assert.Equal(hasTime, ManagedSettingsCache.FetchedUtc("excel").HasValue)
    End Sub

    <Fact>
    Public Sub ConsentIsRecordedOncePerAddressAndClearedAtOnce()
        OfficeIdentityConsent.Clear()
        Assert.False(OfficeIdentityConsent.IsConfirmed("ann@example.com"))
        ' Addresses are trimmed and compared without regard to case, a blank one is ignored, and
        ' confirming the same address twice still leaves one line in the file.
        OfficeIdentityConsent.Confirm(" Ann@Example.com ")
        OfficeIdentityConsent.Confirm("ann@example.com")
        OfficeIdentityConsent.Confirm(" ")
        Assert.True(OfficeIdentityConsent.IsConfirmed("ANN@example.com "))
        Assert.False(OfficeIdentityConsent.IsConfirmed("bob@example.com"))
        Assert.Single(File.ReadAllLines(Path.Combine(PluginPaths.RootDirectory, "office-identity-consent.txt")))
        OfficeIdentityConsent.Clear()
        Assert.False(OfficeIdentityConsent.IsConfirmed("ann@example.com"))
    End Sub

    <Fact>
    Public Sub RefreshTokenIsStoredEncryptedAndAForeignFileIsDropped()
        Dim storage As New Global.SharedLibrary.SecureTokenStorage()
        Dim tokenFile = Path.Combine(PluginPaths.RootDirectory, "rt.dat")
        Try
            storage.SaveRefreshToken("refresh-123")
            ' Saving an empty token leaves the earlier one stored, and the file never holds the
            ' token as plain text.
            storage.SaveRefreshToken("")
            Assert.DoesNotContain("refresh-123", File.ReadAllText(tokenFile))
            Assert.Equal("refresh-123", New Global.SharedLibrary.SecureTokenStorage().LoadRefreshToken())
            ' Bytes that do not decrypt make Load return Nothing and delete the file.
            File.WriteAllBytes(tokenFile, {1, 2, 3, 4, 5, 6, 7, 8})
            Assert.Null(storage.LoadRefreshToken())
            Assert.False(File.Exists(tokenFile))
        Finally
            storage.ClearToken()
        End Try
    End Sub

    ''' <summary>
    ''' Writes content verbatim, so tests can feed Load files that Save would never produce.
    ''' </summary>
    Private Shared Sub WritePreferences(service As String, content As String)
        Directory.CreateDirectory(PluginPaths.RootDirectory)
        File.WriteAllText(LocalPreferences.PreferenceFilePath(service), content)
    End Sub

    Private Shared Function ReadCompact(file As String) As String
        ' Re-serializing without formatting lets the assertions compare JSON text regardless of
        ' how Save indents it.
        Return JObject.Parse(IO.File.ReadAllText(file)).ToString(Newtonsoft.Json.Formatting.None)
    End Function
End Class
