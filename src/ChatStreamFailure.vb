''' <summary>
''' A structured stream-level failure delivered over SSE. Carries
''' <see cref="Code"/> (the stable identifier for logs, telemetry, and
''' programmatic mapping) plus <see cref="Message"/>, a developer diagnostic.
''' </summary>
Public NotInheritable Class ChatStreamFailure

    ''' <summary>
    ''' Stable, machine-readable error code. The single field used
    ''' for logs, telemetry, and programmatic mapping.
    ''' </summary>
    Public Property Code As String

    ''' <summary>Developer-facing diagnostic text.</summary>
    Public Property Message As String

    ''' <summary>The detail token for the failure log line (code; never the message).</summary>
    Public ReadOnly Property LogDetail As String
        Get
            ' Whitespace-only codes count as missing. Message is never used here, so the log token
            ' stays stable.
            If Not String.IsNullOrWhiteSpace(Code) Then Return Code
            Return "(no code)"
        End Get
    End Property

End Class
