Public NotInheritable Class ChatStreamFile

    ''' <summary>Document handle.</summary>
    Public Property Id As String

    ''' <summary>Suggested file name.</summary>
    Public Property FileName As String

    ''' <summary>MIME type of the document.</summary>
    Public Property ContentType As String

    ''' <summary>Document size in bytes.</summary>
    Public Property ByteSize As Long

    ''' <summary>Download route for the file.</summary>
    Public Property DownloadUrl As String

    ''' <summary>Human display name (file name, falling back to id).</summary>
    Public ReadOnly Property DisplayName As String
        Get
            Dim n = If(FileName, "").Trim()
            If n.Length > 0 Then Return n
            ' A whitespace-only FileName falls back to Id. The result is "" when both are blank
            ' and is never Nothing.
            Return If(Id, "").Trim()
        End Get
    End Property
End Class
