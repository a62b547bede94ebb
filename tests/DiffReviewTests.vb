''' <summary>Tracked-change markup parsed for review and written back.</summary>
Public Class DiffReviewTests
    <Fact>
    Public Sub ParsesTrackedChangesAndRebuildsThemAfterReview()
        ' Each run of delete and insert markers forms one hunk, numbered from 0. FinalText applies
        ' every accepted hunk.
        Dim model = DiffReviewMarkup.Parse("The [DEL_START]old[DEL_END][INS_START]new[INS_END] text[INS_START]![INS_END]")
        Assert.Equal({0, 1}, model.Hunks.Select(Function(h) h.Index))
        Assert.Equal("The new text!", DiffReviewMarkup.FinalText(model))
        ' Rejecting hunk 0 restores "old" and drops its markers on rebuild, while the accepted
        ' hunk 1 stays as tracked markup.
        model.Hunks(0).Accepted = False
        Assert.Equal("The old text!", DiffReviewMarkup.FinalText(model))
        Assert.Equal("The old text[INS_START]![INS_END]", DiffReviewMarkup.Build(model, DiffReviewOutput.TrackedChanges))
        Assert.Equal("The old text", DiffReviewMarkup.OriginalText(model))
        Assert.Equal("The new text!", DiffReviewMarkup.ProposedText(model))
    End Sub

    ''' <summary>
    ''' The rows show that: consecutive deletes merge into one hunk; an unclosed insert runs to the
    ''' end and is closed on rebuild; whitespace-only inserts and empty deletes are not hunks; a
    ''' delete that contains an insert marker is one hunk whose content is dropped entirely;
    ''' lowercase markers are plain text.
    ''' </summary>
    <Theory>
    <InlineData("[DEL_START]a[DEL_END][DEL_START]b[DEL_END][INS_START]c[INS_END]", 1, 1, "c", "[DEL_START]ab[DEL_END][INS_START]c[INS_END]")>
    <InlineData("x[INS_START]y", 1, 2, "xy", "x[INS_START]y[INS_END]")>
    <InlineData("a[INS_START] [INS_END]b[DEL_START][DEL_END]c", 0, 1, "a bc", "a bc")>
    <InlineData("[DEL_START]a[INS_START]b[DEL_END]!", 1, 2, "!", "[DEL_START]a[INS_START]b[DEL_END]!")>
    <InlineData("[ins_start]plain", 0, 1, "[ins_start]plain", "[ins_start]plain")>
    Public Sub MarkerRunsGroupIntoHunks(markup As String, hunks As Integer, blocks As Integer, final As String, tracked As String)
        Dim model = DiffReviewMarkup.Parse(markup)
        Assert.Equal(hunks, model.Hunks.Count)
        Assert.Equal(blocks, model.Blocks.Count)
        Assert.Equal(final, DiffReviewMarkup.FinalText(model))
        Assert.Equal(tracked, DiffReviewMarkup.Build(model, DiffReviewOutput.TrackedChanges))
    End Sub

    <Theory>
    <InlineData("a" & ChrW(160) & "b" & vbTab & "{{x}}{{y}}", 2)>
    <InlineData("", 0)>
    Public Sub WordCountTreatsSlotsAsSeparators(text As String, words As Integer)
        ' A non-breaking space, a tab and the {{x}}{{y}} slots all separate words, and the slots
        ' are not counted, so the first text has two words.
        Assert.Equal(words, DiffReviewMarkup.WordCount(text))
    End Sub
End Class
