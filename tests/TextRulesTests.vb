Imports Newtonsoft.Json.Linq

''' <summary>Replies and small inputs turned into what the add-ins use: headings, titles, styles, models, recipients, actions.</summary>
Public Class TextRulesTests
    <Fact>
    Public Sub HeadingSuggestionsComeOnePerParagraphFromAFencedReply()
        ' The fenced reply mixes faulty entries on purpose: a duplicate paragraph 2, an index
        ' given as a string, an index past the three paragraphs, a blank heading, out-of-range
        ' level and confidence, and a fractional level.
        Dim reply = "```json" & vbLf & "[{'paragraphIndex':2,'heading':'**Intro.**','level':12,'confidence':150}," &
                    "{'paragraphIndex':2,'heading':'Other','confidence':40},{'paragraphIndex':'1','heading':'# Start','replacesExisting':'True','level':0}," &
                    "{'paragraphIndex':4,'heading':'Out'},{'paragraphIndex':3,'heading':' '},{'paragraphIndex':3,'heading':'Half','level':2.5}]" & vbLf & "```"
        ' With 3 paragraphs, paragraph 4 lies outside the document and its entry is expected to be
        ' dropped.
        Dim found = HeadingSuggestions.ParseHeadings(reply, 3)
        ' Expected results, sorted by paragraph: "# " and the bold marks with the trailing period
        ' are stripped; level 12 is held at 9 and confidence 150 at 100; level 0 and 2.5 both give
        ' 1; a missing confidence gives 0; the string 'True' sets ReplacesExisting; the second
        ' entry for paragraph 2 and the blank heading for paragraph 3 are not kept.
        Assert.Equal({"1 Start 1 0 True", "2 Intro 9 100 False", "3 Half 1 0 False"},
                     found.Select(Function(h) $"{h.ParagraphIndex} {h.Heading} {h.Level} {h.Confidence} {h.ReplacesExisting}"))
    End Sub

    ''' <summary>
    ''' Prose without JSON, a document of zero paragraphs, an array that does not parse (the bare
    ''' oops), and a fractional index next to a bare number all give no headings.
    ''' </summary>
    <Theory>
    <InlineData("Sure, no headings needed.", 3)>
    <InlineData("[{'paragraphIndex':1,'heading':'x'}]", 0)>
    <InlineData("[{'paragraphIndex':1,'heading':'x'}, oops]", 3)>
    <InlineData("[{'paragraphIndex':1.5,'heading':'x'}, 7]", 3)>
    Public Sub AReplyWithoutUsableHeadingsGivesNone(reply As String, paragraphs As Integer)
        Assert.Empty(HeadingSuggestions.ParseHeadings(reply, paragraphs))
    End Sub

    ''' <summary>
    ''' "\n" is two literal characters here, turned into line feeds before parsing. A line ending in
    ''' ":" opens a category, and an empty category ("Empty:") is left out. Titles outside any
    ''' category have an empty Category. Numbering, bullets, "###", bold, underscores, quotes and a
    ''' single trailing period are removed, but "..." is kept. "100." is not read as a list marker,
    ''' and that line is not among the titles.
    ''' </summary>
    <Theory>
    <InlineData("Formal:\n1. **First**\n- Second.\nEmpty:\nCasual:\n* Third", "Formal=[First|Second];Casual=[Third]")>
    <InlineData("1. Overview:\n2) Details\n100. Not a list item", "=[Overview:|Details]")>
    <InlineData("Just one title\n\n### Another one.", "=[Just one title|Another one]")>
    <InlineData("- " & ChrW(8222) & "Zitat" & ChrW(8220) & "\n- " & ChrW(8220) & "Curly" & ChrW(8221) & "\n- 'Quoted'\n- Wait...\n- __x__", "=[Zitat|Curly|Quoted|Wait...|x]")>
    Public Sub TitleSuggestionsAreGroupedAndCleaned(reply As String, expected As String)
        Dim groups = HeadingSuggestions.ParseTitles(reply.Replace("\n", vbLf))
        Assert.Equal(expected, String.Join(";", groups.Select(Function(g) $"{g.Category}=[{String.Join("|", g.Titles)}]")))
    End Sub

    ''' <summary>
    ''' This writes to the real default path, so it depends on the assembly-wide serial run that
    ''' CollectionBehavior sets.
    ''' </summary>
    <Fact>
    Public Sub LegacyStyleFileIsReadAndSetAsideOnce()
        Dim styles = LegacyWritingStyleFile.DefaultPath()
        Directory.CreateDirectory(Path.GetDirectoryName(styles))
        ' Expected reading of each line: "; …" is a comment; text after the second pipe stays in
        ' the prompt ("a|b"); a two-field line applies to All; "formal" is not an app and is
        ' dropped; padding is trimmed and OUTLOOK becomes Outlook; a blank title and a line
        ' without a pipe are dropped.
        File.WriteAllLines(styles, {"; note|x", "Word|Memo|a|b", "Title|Prompt", "formal|x|y", " OUTLOOK | Reply | Be brief ", "|no title", "no pipe"})
        Assert.Equal({"Word/Memo/a|b", "All/Title/Prompt", "Outlook/Reply/Be brief"},
                     LegacyWritingStyleFile.ReadEntries(styles).Select(Function(e) $"{e.App}/{e.Title}/{e.Prompt}"))
        ' MarkImported moves the file aside, so a second read finds nothing. It returns False when
        ' there is no file. When ".imported" is already taken, the next copy gets ".imported.2".
        Assert.True(LegacyWritingStyleFile.MarkImported(styles))
        Assert.Empty(LegacyWritingStyleFile.ReadEntries(styles))
        Assert.False(LegacyWritingStyleFile.MarkImported(styles))
        File.WriteAllText(styles, "x|y")
        Assert.True(LegacyWritingStyleFile.MarkImported(styles))
        Assert.True(File.Exists(styles & ".imported") AndAlso File.Exists(styles & ".imported.2"))
    End Sub

    ''' <summary>
    ''' The items include case variants of type and source, a "litellm: " prefixed id and its
    ''' unprefixed duplicate, a padded name, an empty id and a non-object entry.
    ''' </summary>
    Private Const TypedCatalog As String =
        "{'items':[{'type':'chat','id':'gpt-4'},{'type':'Transcription','source':'litellm','id':'litellm: whisper-1'}," &
        "{'type':'transcription','source':'LiteLLM','id':'x','name':' named '},{'type':'transcription','id':'litellm:whisper-1'}," &
        "{'type':'transcription','id':'local'},{'type':'transcription','id':''},'junk']}"

    ''' <summary>
    ''' Expected for transcription: the prefix is dropped, the duplicate "litellm:whisper-1" is not
    ''' repeated, the trimmed name replaces id "x", and the empty id and 'junk' are skipped. An item
    ''' without a type counts as chat only. Duplicate ids are compared case-sensitively, so "a" and
    ''' "A" both stay. An "items" that is not an array, or text that is not JSON, gives nothing.
    ''' </summary>
    <Theory>
    <InlineData(TypedCatalog, "transcription", "whisper-1|named|local")>
    <InlineData("{'items':[{'id':'a'},{'id':'a'},{'id':'A'}]}", "chat", "a|A")>
    <InlineData("{'items':[{'id':'a'}]}", "transcription", "")>
    <InlineData("{'items':{}}", "chat", "")>
    <InlineData("not json", "chat", "")>
    Public Sub TheCatalogListsTheModelsOfATypeAndAnUntypedOneIsChatOnly(catalog As String, modelType As String, expected As String)
        Assert.Equal(expected, String.Join("|", CuratedModelCatalog.ParseModelIds(catalog, modelType)))
    End Sub

    ''' <summary>
    ''' A comma separates bare addresses, but not the comma in a display name before
    ''' "&lt;address&gt;". Empty parts and trailing separators are dropped, and Nothing gives "".
    ''' </summary>
    <Theory>
    <InlineData("a@x.com, b@x.com", "a@x.com; b@x.com")>
    <InlineData("Doe, Ann <a@x.com>", "Doe, Ann <a@x.com>")>
    <InlineData("Doe, Ann <a@x.com>;;b@x.com; ", "Doe, Ann <a@x.com>; b@x.com")>
    <InlineData(Nothing, "")>
    Public Sub DraftRecipientsAreSeparatedBySemicolons(value As String, expected As String)
        Assert.Equal(expected, OutlookDraftRecipients.Normalize(value))
    End Sub

    ''' <summary>
    ''' No drafts gives -1. A single draft is index 0 whatever the active value. With several drafts
    ''' the choice is always ambiguous: active 2 is taken as is, and an active 3 out of range falls
    ''' back to 0.
    ''' </summary>
    <Theory>
    <InlineData(0, 0, -1, False)>
    <InlineData(1, 3, 0, False)>
    <InlineData(3, 2, 2, True)>
    <InlineData(3, 3, 0, True)>
    Public Sub TheActiveDraftIsChosenAndSeveralAreAmbiguous(count As Integer, active As Integer, index As Integer, ambiguous As Boolean)
        Dim choice = OutlookEditTargeting.ChooseDraftIndex(count, active)
        Assert.Equal((index, ambiguous), (choice.Index, choice.IsAmbiguous))
    End Sub

    ''' <summary>
    ''' With skips empty or Nothing values and a blank key, but keeps the single-space separator. A
    ''' later With of -5 makes TargetWordCount 0. The request, built before that change, still reads
    ''' 120, and a Nothing text becomes "".
    ''' </summary>
    <Fact>
    Public Sub AnActionKeepsOnlyGivenParametersAndTheRequestTakesACopy()
        Dim action = New OfficeAction(OfficeServices.Outlook, OfficeActionNames.Shorten).
            With(OfficeParams.TargetWords, "120").With(OfficeParams.Instruction, "").With(OfficeParams.Context, Nothing).
            With("", "x").With(OfficeParams.Separator, " ").To(OfficeOutputModes.Revisions)
        Assert.Equal({"target_words", "separator"}, action.Params.Keys)
        Assert.Equal(120, action.TargetWordCount())
        Dim request As New OfficeCompletionRequest(action, Nothing)
        action.With(OfficeParams.TargetWords, -5)
        Assert.Equal(0, action.TargetWordCount())
        Assert.Equal("120 revisions outlook", $"{request.Params("target_words")} {request.OutputMode} {request.Service}")
        Assert.Equal("", request.Text)
    End Sub

    ''' <summary>
    ''' The allowed tools are made distinct case-sensitively. A blank logo becomes JSON null, and an
    ''' unset app name becomes "". Clone gives the copy its own tool list, so "write" reaches only
    ''' the copy's request binding.
    ''' </summary>
    <Fact>
    Public Sub AnAppBindingHasDistinctToolsAndNoBlankLogo()
        Dim app As New CopilotMcpApp With {.Id = 3, .LogoUrl = " ", .AllowedTools = New List(Of String) From {"read", "Read", "read"}}
        Dim copy = app.Clone()
        copy.AllowedTools.Add("write")
        Dim binding = app.ToFlowBindingObject()
        Assert.Equal(JTokenType.Null, binding("logo_url").Type)
        Assert.Equal("", binding.Value(Of String)("app_name"))
        Assert.Equal({"read", "Read"}, binding("allowed_tools").Values(Of String)())
        Assert.Equal({"read", "Read", "write"}, copy.ToRequestBindingObject()("allowed_tools").Values(Of String)())
    End Sub
End Class
