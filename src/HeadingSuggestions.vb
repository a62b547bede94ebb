''' <summary>
''' Turns free-form text replies into grouped title suggestions and per-paragraph heading
''' suggestions. ParseTitles reads numbered or bulleted lines and files them under lines ending in a
''' colon. ParseHeadings cuts a JSON array out of the reply and maps each entry to a 1-based
''' paragraph. Both pass text through CleanTitle, and both return an empty list instead of throwing
''' on blank or unreadable input.
''' </summary>
Public Class TitleSuggestionGroup
    Public Property Category As String = ""
    Public Property Titles As New List(Of String)
End Class

Public Class HeadingSuggestion
    Public Property ParagraphIndex As Integer
    Public Property Heading As String = ""
    Public Property Level As Integer = 1
    Public Property ReplacesExisting As Boolean
    Public Property Confidence As Integer
    Public Property Selected As Boolean = True
    Public Property AnchorSnippet As String = ""
    Public Property StyleLabel As String = ""
End Class

Public Module HeadingSuggestions
    Public Const MaxHeadingLevel As Integer = 9

    ''' <summary>
    ''' A title line starts with a one- or two-digit number followed by a period, parenthesis or
    ''' colon, or with a dash or bullet, and then needs whitespace, so "1.5 million" does not match.
    ''' </summary>
    Private ReadOnly _candidateLine As New System.Text.RegularExpressions.Regex(
        "^\s*(?:\d{1,2}\s*[\.\)\:]|[-*\u2022\u2013\u2043])\s+(?<text>.+)$",
        System.Text.RegularExpressions.RegexOptions.Compiled)

    ''' <summary>
    ''' The lazy capture keeps spaces before the colon out of the category, and lines longer than 80
    ''' characters never count as group lines.
    ''' </summary>
    Private ReadOnly _groupLine As New System.Text.RegularExpressions.Regex(
        "^\s*(?<text>[^\r\n]{1,80}?)\s*:\s*$",
        System.Text.RegularExpressions.RegexOptions.Compiled)

    ''' <summary>
    ''' Example: "Formal:", "1. A", "2. B", "Casual:", "- C" gives Formal [A, B] and Casual [C].
    ''' Titles seen before any group line go into a group with an empty Category.
    ''' </summary>
    Public Function ParseTitles(raw As String) As List(Of TitleSuggestionGroup)
        Dim groups As New List(Of TitleSuggestionGroup)()
        If String.IsNullOrWhiteSpace(raw) Then Return groups

        Dim current As TitleSuggestionGroup = Nothing
        Dim looseCandidates As New List(Of String)()
        For Each line In SplitLines(raw)
            Dim l = line.Trim()
            If l.Length = 0 Then Continue For

            ' The title pattern is tried first, so "1. Intro:" becomes a title, not a group line.
            Dim m = _candidateLine.Match(l)
            If m.Success Then
                Dim title = CleanTitle(m.Groups("text").Value)
                If title.Length = 0 Then Continue For
                If current Is Nothing Then
                    current = New TitleSuggestionGroup()
                    groups.Add(current)
                End If
                current.Titles.Add(title)
                Continue For
            End If

            Dim cm = _groupLine.Match(l)
            If cm.Success Then
                Dim category = CleanTitle(cm.Groups("text").Value)
                current = New TitleSuggestionGroup With {.Category = category}
                groups.Add(current)
                Continue For
            End If

            looseCandidates.Add(CleanTitle(l))
        Next

        ' Groups that collected no titles, such as a trailing group line, are dropped here.
        groups = groups.Where(Function(g) g.Titles.Count > 0).ToList()

        ' Fallback when nothing matched: plain lines such as "Idea one" and "Idea two" form one
        ' uncategorized group, minus lines that clean to nothing or exceed 200 characters.
        If groups.Count = 0 Then
            Dim loose = looseCandidates.Where(Function(t) t.Length > 0 AndAlso t.Length <= 200).ToList()
            If loose.Count > 0 Then
                groups.Add(New TitleSuggestionGroup With {.Titles = loose})
            End If
        End If

        Return groups
    End Function

    ''' <summary>
    ''' Entries without a usable index, with an index outside 1..paragraphCount, or with an empty
    ''' heading are skipped. Level defaults to 1 and is clamped to 1..9, and confidence defaults to
    ''' 0 and is clamped to 0..100.
    ''' </summary>
    Public Function ParseHeadings(raw As String, paragraphCount As Integer) As List(Of HeadingSuggestion)
        Dim results As New List(Of HeadingSuggestion)()
        If String.IsNullOrWhiteSpace(raw) OrElse paragraphCount <= 0 Then Return results

        Dim json = ExtractJsonArray(raw)
        If json Is Nothing Then Return results

        Dim arr As Newtonsoft.Json.Linq.JArray
        Try
            arr = Newtonsoft.Json.Linq.JArray.Parse(json)
        Catch
            Return results
        End Try

        Dim byIndex As New Dictionary(Of Integer, HeadingSuggestion)()
        For Each item As Newtonsoft.Json.Linq.JToken In arr
            Dim obj = TryCast(item, Newtonsoft.Json.Linq.JObject)
            If obj Is Nothing Then Continue For
            Dim idx As Integer
            If Not TryGetInt(obj, "paragraphIndex", idx) Then Continue For
            If idx < 1 OrElse idx > paragraphCount Then Continue For
            Dim heading = CleanTitle(TryGetString(obj, "heading"))
            If heading.Length = 0 Then Continue For

            Dim level As Integer
            If Not TryGetInt(obj, "level", level) Then level = 1
            If level < 1 Then level = 1
            If level > MaxHeadingLevel Then level = MaxHeadingLevel

            Dim conf As Integer
            If Not TryGetInt(obj, "confidence", conf) Then conf = 0
            If conf < 0 Then conf = 0
            If conf > 100 Then conf = 100

            Dim suggestion As New HeadingSuggestion With {
                .ParagraphIndex = idx,
                .Heading = heading,
                .Level = level,
                .ReplacesExisting = TryGetBool(obj, "replacesExisting"),
                .Confidence = conf
            }
            ' For a repeated paragraph, only strictly higher confidence replaces the kept entry,
            ' so on a tie the first one stays.
            Dim existing As HeadingSuggestion = Nothing
            If Not byIndex.TryGetValue(idx, existing) OrElse existing.Confidence < conf Then
                byIndex(idx) = suggestion
            End If
        Next

        results = byIndex.Values.OrderBy(Function(s) s.ParagraphIndex).ToList()
        Return results
    End Function

    ''' <summary>
    ''' A fenced reply loses its opening fence line and everything from the last fence on. Then the
    ''' text from the first "[" to the last "]" is taken, which also drops surrounding prose.
    ''' Returns Nothing when no such pair exists.
    ''' </summary>
    Private Function ExtractJsonArray(raw As String) As String
        Dim t = raw.Trim()
        If t.StartsWith("```", StringComparison.Ordinal) Then
            Dim nl = t.IndexOfAny({ControlChars.Cr, ControlChars.Lf})
            If nl > 0 Then t = t.Substring(nl)
            Dim fence = t.LastIndexOf("```", StringComparison.Ordinal)
            If fence >= 0 Then t = t.Substring(0, fence)
            t = t.Trim()
        End If
        Dim start = t.IndexOf("["c)
        Dim [end] = t.LastIndexOf("]"c)
        If start < 0 OrElse [end] <= start Then Return Nothing
        Return t.Substring(start, [end] - start + 1)
    End Function

    Private Function CleanTitle(value As String) As String
        If value Is Nothing Then Return ""
        Dim text = value.Trim()
        If text.Length = 0 Then Return ""

        text = System.Text.RegularExpressions.Regex.Replace(text, "^#{1,6}\s*", "").Trim()

        ' Double markers go before single ones, because stripping "*" from "**A**" first would
        ' leave "*A*". Each pair is stripped at most once.
        text = StripPair(text, "**")
        text = StripPair(text, "__")
        text = StripPair(text, "*")
        text = StripPair(text, "_")

        text = StripPair(text, """")
        text = StripPair(text, "'")
        text = StripPair(text, ChrW(8220).ToString(), ChrW(8221).ToString())

        If text.Length >= 2 Then
            If text.StartsWith(ChrW(8222).ToString(), StringComparison.Ordinal) AndAlso text.EndsWith(ChrW(8220).ToString(), StringComparison.Ordinal) Then
                text = text.Substring(1, text.Length - 2)
            End If
        End If

        text = text.Trim()
        ' "**Intro.**" becomes "Intro", while an ellipsis such as "Wait.." is kept.
        If text.EndsWith(".", StringComparison.Ordinal) AndAlso Not text.EndsWith("..", StringComparison.Ordinal) Then
            text = text.Substring(0, text.Length - 1).TrimEnd()
        End If

        Return text
    End Function

    Private Function StripPair(text As String, marker As String, Optional closingMarker As String = Nothing) As String
        ' Strips only when the marker sits at the start and the closing marker (the same one when
        ' none is given) at the end, with text between, so "**" alone is kept.
        Dim closing = If(closingMarker, marker)
        If text.Length <= marker.Length + closing.Length Then Return text
        If Not text.StartsWith(marker, StringComparison.Ordinal) Then Return text
        If Not text.EndsWith(closing, StringComparison.Ordinal) Then Return text
        Return text.Substring(marker.Length, text.Length - marker.Length - closing.Length).Trim()
    End Function

    Private Function SplitLines(raw As String) As String()
        ' CRLF is replaced before a lone CR, so one Windows line break yields one LF rather than
        ' two.
        Return raw.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(New Char() {ControlChars.Lf})
    End Function

    ''' <summary>
    ''' Parses the token's text as an invariant-culture integer, so both 3 and "3" work. A missing
    ''' or null property, or a fractional number, gives False with value 0.
    ''' </summary>
    Private Function TryGetInt(item As Newtonsoft.Json.Linq.JObject, name As String, ByRef value As Integer) As Boolean
        value = 0
        Dim t = item(name)
        If t Is Nothing OrElse t.Type = Newtonsoft.Json.Linq.JTokenType.Null Then Return False
        Return Integer.TryParse(t.ToString().Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, value)
    End Function

    Private Function TryGetString(item As Newtonsoft.Json.Linq.JObject, name As String) As String
        Dim t = item(name)
        If t Is Nothing OrElse t.Type = Newtonsoft.Json.Linq.JTokenType.Null Then Return ""
        Return t.ToString()
    End Function

    ''' <summary>
    ''' Missing, null or unparsable values such as "yes" give False, and "true" or "false" in any
    ''' letter case parse.
    ''' </summary>
    Private Function TryGetBool(item As Newtonsoft.Json.Linq.JObject, name As String) As Boolean
        Dim t = item(name)
        If t Is Nothing OrElse t.Type = Newtonsoft.Json.Linq.JTokenType.Null Then Return False
        Dim b As Boolean
        If Boolean.TryParse(t.ToString().Trim(), b) Then Return b
        Return False
    End Function
End Module
