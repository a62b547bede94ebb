''' <summary>One reply of the chat stream read line by line, and the text rules around it.</summary>
Public Class ChatStreamTests
    <Fact>
    Public Sub ATranscriptGivesTextSourcesFilesAndAQuestion()
        Dim chunks As New List(Of String)
        ' The callback receives each token chunk as it arrives, while reader.Text accumulates all
        ' of them.
        Dim reader As New ChatStreamReader(AddressOf chunks.Add)
        ' Lines carry the "data: " framing, and the blank line is passed over. "[DONE]" makes
        ' ReadLine return False, so the loop stops and the later token is never read.
        Dim lines = {
            "data: {""event"":""token"",""data"":{""chunk"":""Hel"",""id"":""r1""}}",
            "",
            "data: {""event"":""token"",""data"":{""chunk"":""lo"",""sources"":[{""id"":""7"",""name"":""Guide"",""source_type"":""doc""}]}}",
            "data: {""event"":""file"",""data"":{""file_id"":""f1"",""filename"":""a.txt"",""byte_size"":12}}",
            "data: {""event"":""question"",""data"":{""questions"":[{""text"":""Which?"",""allow_multiple"":true,""options"":[{""label"":""A""},{""id"":""b"",""label"":""B""}]}]}}",
            "data: [DONE]",
            "data: {""event"":""token"",""data"":{""chunk"":""late""}}"}
        For Each line In lines
            If Not reader.ReadLine(line) Then Exit For
        Next
        Assert.Equal("Hello", reader.Text)
        Assert.Equal({"Hel", "lo"}, chunks)
        ' RowId comes from the first token. The second token has no id and does not clear it.
        Assert.Equal("r1", reader.RowId)
        Assert.Equal("doc:7:Guide", reader.Sources.Select(Function(s) $"{s.SourceType}:{s.Id}:{s.Name}").Single())
        Assert.Equal("a.txt 12", reader.Files.Select(Function(f) $"{f.FileName} {f.ByteSize}").Single())
        Assert.True(reader.AwaitingInput)
        Dim question = reader.Question.Questions.Single()
        ' A question without an id is given "q1", and an option without an id takes its label,
        ' "A", as its id.
        Assert.Equal("q1 Which? True", $"{question.Id} {question.Text} {question.AllowMultiple}")
        Assert.Equal({"A", "b"}, question.Options.Select(Function(o) o.Id))
    End Sub

    ''' <summary>
    ''' In order, the rows show that: a Machine add_message replaces the streamed text and its id
    ''' wins; a User add_message is ignored; an empty Machine add_message changes nothing; an end
    ''' card with id and text overrides earlier messages and tokens; a cancel's turn_id becomes the
    ''' RowId even without any text; null or array cards, and a message with null properties, keep
    ''' the token's id while the text still updates.
    ''' </summary>
    <Theory>
    <InlineData("{'event':'token','data':{'chunk':'a','id':'t1'}}|{'event':'token','data':{'chunk':'b'}}|{'event':'add_message','data':{'sender':'Machine','text':'Full','id':'m1'}}", "Full", "m1")>
    <InlineData("{'event':'token','data':{'chunk':'a','id':'t1'}}|{'event':'add_message','data':{'sender':'User','text':'Mine','id':'u1'}}", "a", "t1")>
    <InlineData("{'event':'token','data':{'chunk':'a','id':'t1'}}|{'event':'add_message','data':{'sender':'Machine','text':'','id':''}}", "a", "t1")>
    <InlineData("{'event':'add_message','data':{'sender':'Machine','text':'Old'}}|{'event':'token','data':{'chunk':'a'}}|end {'id':'e1','text':'Done'}", "Done", "e1")>
    <InlineData("{'event':'token','data':{'chunk':''}}|{'event':'cancelled','data':{'turn_id':'c1'}}", "", "c1")>
    <InlineData("{'event':'token','data':{'chunk':'a','id':'t1'}}|end null|end ['x']|{'event':'add_message','data':{'sender':'Machine','text':'M','properties':null}}", "M", "t1")>
    Public Sub TheMachinesFullTextAndTheLastIdWin(transcript As String, text As String, rowId As String)
        Dim reader = Read(transcript)
        Assert.Equal(text, reader.Text)
        Assert.Equal(rowId, reader.RowId)
    End Sub

    ''' <summary>
    ''' A question event without data, and an end with status "awaiting_input", both park the turn
    ''' without giving a question. The status match is case-sensitive, and a question_card given as
    ''' a string is not read. A card object parks the turn whatever the status, and its text becomes
    ''' the question. Blank-text questions are dropped, and the first question event is kept over
    ''' the later one.
    ''' </summary>
    <Theory>
    <InlineData("{'event':'question'}", True, "")>
    <InlineData("end {'status':'awaiting_input'}", True, "")>
    <InlineData("end {'status':'Awaiting_input','question_card':'Which?'}", False, "")>
    <InlineData("end {'status':'done','question_card':{'title':'T','text':'Which?'}}", True, "Which?")>
    <InlineData("{'event':'question','data':{'questions':[{'text':' '},{'text':'First?'}]}}|{'event':'question','data':{'text':'Second?'}}", True, "First?")>
    Public Sub AQuestionOrAnAwaitingEndParksTheTurn(transcript As String, parked As Boolean, question As String)
        Dim reader = Read(transcript)
        Assert.Equal(parked, reader.AwaitingInput)
        Assert.Equal(question, If(reader.Question?.Questions.Single().Text, ""))
    End Sub

    <Fact>
    Public Sub FailuresCancellationAndUnknownEventsAreKept()
        ' Only the first error becomes Failure. "step" is a known event that goes unhandled, and
        ' "foo" is unknown and listed once although it appears twice. Ping, a token without data
        ' and a blank event name are not listed. "not json" is the single malformed line.
        ' HasOutput is True here although no text arrived, since the error and the cancellation
        ' are all there is.
        Dim reader = Read("{'event':'error','data':{'code':'E1','message':'m'}}|{'event':'error','data':{'code':'E2'}}" &
                          "|{'event':'cancelled','data':{'partial':true}}|{'event':'foo','data':{}}|{'event':'step'}" &
                          "|{'event':'ping','data':{}}|{'event':'token'}|not json|{'event':' ','data':{}}|{'event':'foo','data':{}}")
        Assert.Equal("E1 m", reader.Failure.Code & " " & reader.Failure.Message)
        Assert.True(reader.CancelledByBackend AndAlso reader.CancelledPartial)
        Assert.Equal("unknown:foo, unhandled:step", reader.DescribeUnhandledEvents())
        Assert.Equal(1, reader.MalformedLines)
        Assert.True(reader.HasOutput)
    End Sub

    <Fact>
    Public Sub SourcesAndFilesAreMergedAcrossEventsButAreNoOutputAlone()
        ' Sources merge by id: the second "Guide", with u2, does not replace the first, with u1.
        ' An entry whose id and name are both blank is dropped, while an entry without an id is
        ' kept. A "partial" state on the message marks the reply Interrupted, yet sources alone
        ' give no output.
        Dim reader = Read("{'event':'sources','data':{'sources':[{'id':'1','name':'Guide','open_url':'u1'},{'id':' ','name':' '},{'name':'Web'}]}}" &
                          "|{'event':'add_message','data':{'sender':'Machine','text':'','sources':[{'id':'1','name':'Guide','open_url':'u2'}],'properties':{'state':'partial'}}}")
        Assert.Equal({"Guide u1", "Web "}, reader.Sources.Select(Function(s) s.Name & " " & s.OpenUrl))
        Assert.True(reader.Interrupted)
        Assert.False(reader.HasOutput)
        ' The file event's id is used when file_id is blank. The end card's entry with the same id
        ' fills only what is still missing (type and URL) and keeps the first name and size. An
        ' entry without an id is dropped.
        reader = Read("{'event':'file','data':{'id':'f1','file_id':' ','name':'first.txt','size':5}}" &
                      "|end {'files':[{'file_id':'f1','filename':'second.txt','content_type':'text/plain','byte_size':9,'download_url':'/d/f1'},{'name':'no id'}]}")
        Dim file = reader.Files.Single()
        Assert.Equal("f1 first.txt text/plain 5 /d/f1", $"{file.Id} {file.FileName} {file.ContentType} {file.ByteSize} {file.DownloadUrl}")
    End Sub

    <Fact>
    Public Sub SourceListShowsEachNameOnce()
        Dim sources = {New ChatStreamSource With {.Name = "Doc A"}, Nothing, New ChatStreamSource With {.Name = " doc a"},
                       New ChatStreamSource With {.Id = "7", .Name = " "}, New ChatStreamSource()}
        ' Names are compared trimmed and case-insensitively, Nothing entries are skipped, a blank
        ' name falls back to the Id, and entries with neither are dropped. A blank heading falls
        ' back to "Sources". When no entries are left, the result is empty rather than a bare
        ' heading.
        Assert.Equal("**Sources**" & vbLf & "- Doc A" & vbLf & "- 7", ChatStreamSource.FormatList(sources, " "))
        Assert.Equal("", ChatStreamSource.FormatList({New ChatStreamSource()}, "Refs"))
    End Sub

    <Fact>
    Public Sub TheEnvelopeGivesBackOnlyTheUsersText()
        ' The context contains the marker itself, yet extraction still returns exactly the user's
        ' text.
        Dim wrapped = ChatContextEnvelope.Wrap("Alert " & ChatContextEnvelope.Marker & " quoted" & vbLf, "Hi" & vbLf & "there")
        Assert.Equal("Hi" & vbLf & "there", ChatContextEnvelope.ExtractUserText(wrapped))
        ' A CRLF after the marker is removed just like a LF.
        Assert.Equal("x", ChatContextEnvelope.ExtractUserText("c" & ChatContextEnvelope.Marker & vbCrLf & "x"))
        Assert.Equal("plain", ChatContextEnvelope.ExtractUserText(ChatContextEnvelope.Wrap("", "plain")))
    End Sub

    ''' <summary>Reads "|"-separated lines; a line "end {card}" stands for an end event carrying that message card.</summary>
    Private Shared Function Read(transcript As String) As ChatStreamReader
        Dim reader As New ChatStreamReader()
        For Each line In transcript.Split("|"c)
            ' The card is wrapped at result.outputs[0].outputs[0].results.message.data, the path
            ' from which the reader takes end-event cards.
            If line.StartsWith("end ") Then line = "{'event':'end','data':{'result':{'outputs':[{'outputs':[{'results':{'message':{'data':" & line.Substring(4) & "}}}]}]}}}"
            If Not reader.ReadLine(line) Then Exit For
        Next
        Return reader
    End Function
End Class
