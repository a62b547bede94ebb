Imports System.Text

Public NotInheritable Class ChatStreamSource

    Public Property Id As String

    Public Property Name As String

    Public Property SourceType As String

    Public Property OpenUrl As String

    ''' <summary>
    ''' Renders a cited-source list as a compact markdown block for the
    ''' response bubble. Each source is shown by its name, or by its Id when
    ''' the name is blank; sources with neither are skipped. Names are
    ''' de-duplicated case-insensitively and keep the order of first
    ''' appearance. Returns "" when there is nothing to show.
    ''' </summary>
    Public Shared Function FormatList(sources As IEnumerable(Of ChatStreamSource),
                               heading As String) As String
        If sources Is Nothing Then Return ""
        Dim lines As New List(Of String)()
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each src In sources
            If src Is Nothing Then Continue For
            Dim name = If(src.Name, "").Trim()
            ' Id is used only when Name is blank, and it can then collide with another source's
            ' name and be dropped as a duplicate.
            If name.Length = 0 Then name = If(src.Id, "").Trim()
            If name.Length = 0 Then Continue For
            ' De-duplication is on the trimmed text, so "Doc A" and " doc a" become one line that
            ' keeps the first spelling.
            If seen.Add(name) Then lines.Add(name)
        Next
        If lines.Count = 0 Then Return ""
        Dim title = If(heading, "").Trim()
        If title.Length = 0 Then title = "Sources"
        Dim sb As New StringBuilder()
        sb.Append("**").Append(title).Append("**")
        For Each line In lines
            ' Lines are joined with LF only, and names are not escaped. For example, heading
            ' Nothing with sources A and B gives "**Sources**", "- A", "- B" on three lines.
            sb.Append(vbLf).Append("- ").Append(line)
        Next
        Return sb.ToString()
    End Function

End Class
