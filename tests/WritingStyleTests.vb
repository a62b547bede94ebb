''' <summary>Writing styles through WritingStyleStore (and AppSession's legacy import) against the stand-in.</summary>
Public Class WritingStyleTests

    ''' <summary>Signs in as the user of these tests, who then owns no style.</summary>
    Private Shared Async Function SignInWithoutStylesAsync() As Task
        ' These tests talk to the backend that TestHost started. Signing in and refreshing must
        ' both succeed before the owned styles can be listed.
        Assert.True(Await SignInAsync("lin@example.test", "styles please"))
        Assert.True(Await WritingStyleStore.RefreshAsync())
        ' Presets stay. ToList fixes the styles to delete before the loop starts, so the loop does
        ' not enumerate Styles while DeleteAsync runs.
        For Each style In WritingStyleStore.Styles.Where(Function(s) Not s.IsPreset).ToList()
            Await WritingStyleStore.DeleteAsync(style.Id)
        Next
    End Function

    <Fact>
    Public Async Function CreatesUpdatesMakesDefaultAndDeletesAStyle() As Task
        Await SignInWithoutStylesAsync()

        Dim created = Await WritingStyleStore.CreateAsync("Memo", "Be brief.", "For memos", makeDefault:=True)
        ' makeDefault:=True has to update both DefaultStyleId and the IsDefault flag of the stored
        ' style.
        Assert.Equal(created.Id, WritingStyleStore.DefaultStyleId)
        Assert.True(WritingStyleStore.FindById(created.Id).IsDefault)

        Await WritingStyleStore.UpdateAsync(created.Id, "Memo", "Be very brief.", "For memos")
        Assert.Equal("Be very brief.", WritingStyleStore.FindById(created.Id).Text)
        ' The update has to reach the on-disk cache as well, not only the in-memory list.
        Assert.Equal("Be very brief.", WritingStyleCache.Load().Styles.Single(Function(s) s.Id = created.Id).Text)

        Await WritingStyleStore.SetDefaultAsync(Nothing)
        Assert.Null(WritingStyleStore.DefaultStyleId)
        Await WritingStyleStore.SetDefaultAsync(created.Id)

        ' Deleting the default style clears DefaultStyleId, and DefaultStyle then falls back to
        ' the preset named "Plain".
        Await WritingStyleStore.DeleteAsync(created.Id)
        Assert.Null(WritingStyleStore.FindById(created.Id))
        Assert.Null(WritingStyleStore.DefaultStyleId)
        Assert.Equal("Plain", WritingStyleStore.DefaultStyle().Name)
    End Function

    <Fact>
    Public Async Function TheServersLimitStopsCreation() As Task
        Await SignInWithoutStylesAsync()
        Dim n = 0
        ' The loop starts from zero owned styles, so it stops after exactly the server's limit of
        ' 10.
        While WritingStyleStore.CanCreateMore
            n += 1
            Await WritingStyleStore.CreateAsync("Style " & n, "Text " & n)
        End While
        Assert.Equal(10, WritingStyleStore.StyleLimit)
        Assert.Equal(10, WritingStyleStore.OwnedStyleCount())

        ' CreateAsync still sends the request once CanCreateMore is false. The refusal comes from
        ' the server as a 409 with its text.
        Dim refused = Await Assert.ThrowsAsync(Of WritingStyleApiException)(Function() WritingStyleStore.CreateAsync("One more", "Text"))
        Assert.Equal(409, refused.StatusCode)
        Assert.Contains("at most 10", refused.Message)
    End Function

    <Theory>
    <InlineData("Memo", "Other text", 409)>
    Public Async Function TheServerRefusesABadStyleWithItsReason(name As String, text As String, status As Integer) As Task
        Await SignInWithoutStylesAsync()
        ' Creating a second style with the same name must be refused. When the text is Nothing, a
        ' 20001-character text is sent instead.
        Await WritingStyleStore.CreateAsync("Memo", "Be brief.")

        Dim refused = Await Assert.ThrowsAsync(Of WritingStyleApiException)(
            Function() WritingStyleStore.CreateAsync(name, If(text, New String("x"c, 20001))))

        Assert.Equal(status, refused.StatusCode)
        ' The exception's message is the server's detail as given.
        Assert.Equal(refused.Detail, refused.Message)
    End Function

    <Fact>
    Public Async Function SigningInImportsTheLegacyStylesOnce() As Task
        Await SignInWithoutStylesAsync()
        Dim legacy = LegacyWritingStyleFile.DefaultPath()
        Directory.CreateDirectory(Path.GetDirectoryName(legacy))
        ' Under the "word" service, the Word and All lines should be imported, while the comment
        ' line and the Excel line are not.
        File.WriteAllLines(legacy, {"; my styles", "Word|Memo|Be brief.", "All|Memo|Use short words.", "Excel|Sheet|Not imported."})
        ' The direct login token is cleared before EnsureAuthenticatedAsync(False) runs, and the
        ' legacy import is expected to happen during that call.
        AppSession.Auth.SetDirectLoginToken(Nothing, Nothing)
        AppSession.OfficePluginService = "word"
        Try
            Assert.True(Await AppSession.EnsureAuthenticatedAsync(False))
        Finally
            ' The service is reset even when the assertion fails, because the value is shared with
            ' later tests.
            AppSession.OfficePluginService = ""
        End Try

        Dim owned = WritingStyleStore.Styles.Where(Function(s) Not s.IsPreset).OrderBy(Function(s) s.Name).ToList()
        ' Both legacy titles are "Memo", so the second one becomes "Memo (2)". The first takes its
        ' app, Word, as its description.
        Assert.Equal({"Memo", "Memo (2)"}, owned.Select(Function(s) s.Name))
        Assert.Equal("Word", owned(0).Description)
        Assert.False(File.Exists(legacy))
        Assert.True(File.Exists(legacy & LegacyWritingStyleFile.ImportedSuffix))
        ' The file was already moved aside, so a second import finds nothing to add.
        Assert.Equal(0, Await WritingStyleStore.ImportLegacyStylesOnceAsync())
    End Function

    <Fact>
    Public Async Function SignOutDropsTheCachedStylesOfTheUser() As Task
        Await SignInWithoutStylesAsync()
        Await WritingStyleStore.CreateAsync("Memo", "Be brief.")
        Assert.NotNull(WritingStyleCache.Load())

        Await AppSession.SignOutAsync()

        ' Signing out removes the cached styles. After that, a refresh fails and the list is
        ' empty.
        Assert.Null(WritingStyleCache.Load())
        Assert.False(Await WritingStyleStore.RefreshAsync())
        Assert.Empty(WritingStyleStore.Styles)
    End Function

    <Fact>
    Public Async Function TheWindowCreatesAStyleAndMakesItTheDefault() As Task
        Await SignInWithoutStylesAsync()

        ' The form must be built and clicked on the host's UI thread. OnUi waits there for the
        ' whole sequence.
        Dim labels = OnUi(
            Async Function()
                Using form As New WritingStyleManagerForm(False)
                    form.Show()
                    ' Buttons are found by their localized captions, so the test follows the
                    ' current Loc texts.
                    Dim button = Function(key As String) form.Controls.OfType(Of Button)().Single(Function(b) b.Text = Loc.Get(key))
                    Dim list = form.Controls.OfType(Of ListBox)().Single()
                    button("WritingStyle_Btn_New").PerformClick()
                    ' The single-line box holds the name, and the multiline one holds the style
                    ' text.
                    form.Controls.OfType(Of TextBox)().First(Function(t) Not t.Multiline).Text = "Letters"
                    form.Controls.OfType(Of TextBox)().Single(Function(t) t.Multiline).Text = "Sign with kind regards."
                    button("WritingStyle_Btn_Save").PerformClick()
                    ' Save completes asynchronously. Awaiting WaitForAsync keeps the UI thread
                    ' pumping until the style exists and SetDefault is enabled.
                    Await WaitForAsync(Function() WritingStyleStore.OwnedStyleCount() > 0 AndAlso button("WritingStyle_Btn_SetDefault").Enabled)
                    button("WritingStyle_Btn_SetDefault").PerformClick()
                    Await WaitForAsync(Function() WritingStyleStore.DefaultStyleId IsNot Nothing AndAlso button("WritingStyle_Btn_Delete").Enabled)
                    Return list.Items.Cast(Of String)().ToList()
                End Using
            End Function)

        ' The default style is shown in the list with the localized default suffix after its name.
        Assert.Contains("Letters" & Loc.Get("WritingStyle_DefaultSuffix"), labels)
    End Function

End Class
