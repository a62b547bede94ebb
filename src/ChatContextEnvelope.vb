''' <summary>
''' Wraps an inbound user message with a context block (alerts, codeware
''' attachments, screenshots) so the model sees the framing but the user's
''' sidebar transcript stays clean.
'''
''' Convention: "<context block>\n\n###SYRAVIO_USER_MESSAGE###\n<user text>".
''' </summary>
Public NotInheritable Class ChatContextEnvelope
    Public Const Marker As String = "###SYRAVIO_USER_MESSAGE###"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds the inline message that gets stored in chat history and
    ''' shipped to the provider. <paramref name="contextBlock"/> should
    ''' already be safe to drop into a chat bubble (no <c>@</c> prefixes).
    ''' </summary>
    Public Shared Function Wrap(contextBlock As String, userText As String) As String
        ' Without a context block no marker is written, so ExtractUserText returns the message
        ' unchanged. A null userText becomes an empty string.
        If String.IsNullOrEmpty(contextBlock) Then Return If(userText, "")
        Return contextBlock.TrimEnd() & vbLf & vbLf & Marker & vbLf & userText
    End Function

    ''' <summary>
    ''' Returns the user's portion of a stored message. When the marker
    ''' isn't present (context-free messages) the original content is
    ''' returned untouched.
    ''' </summary>
    Public Shared Function ExtractUserText(content As String) As String
        If String.IsNullOrEmpty(content) Then Return content
        ' The last marker wins, so a marker inside the context block does not split the message
        ' early.
        Dim idx = content.LastIndexOf(Marker, StringComparison.Ordinal)
        If idx < 0 Then Return content
        Dim tail = content.Substring(idx + Marker.Length)
        ' Drop exactly one line break after the marker. CRLF is checked first so that no stray LF
        ' is left behind.
        If tail.StartsWith(vbCrLf, StringComparison.Ordinal) Then Return tail.Substring(2)
        If tail.Length > 0 AndAlso (tail(0) = ControlChars.Lf OrElse tail(0) = ControlChars.Cr) Then
            Return tail.Substring(1)
        End If
        Return tail
    End Function
End Class
