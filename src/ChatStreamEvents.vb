''' <summary>
''' Canonical vocabulary of the SSE event names a chat stream can carry:
''' which events exist, which of them are handled, and which are ignored on
''' purpose, so that a stream event is never dropped without a trace.
''' </summary>
Public NotInheritable Class ChatStreamEvents

    ' --- Canonical SSE event names --------------------------------------
    ' These mirror the server's streamed event types:
    Public Const Token As String = "token"
    Public Const AddMessage As String = "add_message"
    Public Const Question As String = "question"
    Public Const Sources As String = "sources"
    Public Const ErrorEvent As String = "error"
    Public Const CancelledEvent As String = "cancelled"
    Public Const EndEvent As String = "end"
    Public Const FileEvent As String = "file"
    Public Const Ping As String = "ping"
    Public Const StepEvent As String = "step"
    Public Const Reasoning As String = "reasoning"
    Public Const ToolStart As String = "tool_start"
    Public Const ToolEnd As String = "tool_end"
    Public Const LocalToolCall As String = "local_tool_call"
    Public Const PolicyRefusal As String = "policy_refusal"
    Public Const Queued As String = "queued"
    ''' <summary>
    ''' A new constant must also go into _vocabulary below, or DescribeUnhandled labels it unknown.
    ''' </summary>
    Public Const AlreadyAdmitted As String = "already_admitted"

    ' Events every UI adapter must handle; exposed read-only through Handled.
    Private Shared ReadOnly _handled As HashSet(Of String) = New HashSet(Of String)(StringComparer.Ordinal) From {
        Token, AddMessage, Question, Sources, ErrorEvent, CancelledEvent, EndEvent, FileEvent
    }

    ' Events deliberately ignored: keepalives that carry no data worth logging.
    Private Shared ReadOnly _silent As HashSet(Of String) = New HashSet(Of String)(StringComparer.Ordinal) From {
        Ping
    }

    ' Every name this client recognises, for context in the log.
    Private Shared ReadOnly _vocabulary As HashSet(Of String) = New HashSet(Of String)(StringComparer.Ordinal) From {
        Token, AddMessage, Question, Sources, ErrorEvent, CancelledEvent, EndEvent, Ping, FileEvent,
        StepEvent, Reasoning, ToolStart, ToolEnd, LocalToolCall, PolicyRefusal, Queued, AlreadyAdmitted
    }

    ''' <summary>
    ''' The type has only shared members, so it is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Vocabulary As System.Collections.Generic.IReadOnlyCollection(Of String)
        Get
            Return _vocabulary
        End Get
    End Property

    Public Shared ReadOnly Property Handled As System.Collections.Generic.IReadOnlyCollection(Of String)
        Get
            Return _handled
        End Get
    End Property

    Public Shared ReadOnly Property Silent As System.Collections.Generic.IReadOnlyCollection(Of String)
        Get
            Return _silent
        End Get
    End Property

    ''' <summary>True when the event is one that every adapter handles.</summary>
    Public Shared Function IsHandled(eventName As String) As Boolean
        ' Lookups are ordinal and case-sensitive, so "Token" is not handled, while "token" is.
        Return eventName IsNot Nothing AndAlso _handled.Contains(eventName)
    End Function

    ''' <summary>True when the name is part of the known chat-event vocabulary.</summary>
    Public Shared Function IsInVocabulary(eventName As String) As Boolean
        Return eventName IsNot Nothing AndAlso _vocabulary.Contains(eventName)
    End Function

    ''' <summary>
    ''' True when a stream event of this name should be surfaced for visibility:
    ''' it is non-empty, not handled, and not a deliberate silent keepalive.
    ''' </summary>
    Public Shared Function ShouldReport(eventName As String) As Boolean
        ' Blank or whitespace-only names are never reported, so an empty event name yields no log
        ' line.
        If String.IsNullOrWhiteSpace(eventName) Then Return False
        If IsHandled(eventName) Then Return False
        ' Examples: "token" gives False, "ping" gives False, "step" gives True, and "foo" gives
        ' True.
        Return Not _silent.Contains(eventName)
    End Function

    ''' <summary>
    ''' Stable log line describing a reportable stream event that no handler consumes.
    ''' "unknown:x" = not in this client's vocabulary; "unhandled:x" = recognised
    ''' but not handled.
    ''' </summary>
    Public Shared Function DescribeUnhandled(eventName As String) As String
        ' This does not consult ShouldReport, so "ping" still yields "unhandled:ping". Nothing
        ' yields "unknown:", "step" yields "unhandled:step", and "foo" yields "unknown:foo".
        Dim name = If(eventName, "")
        Return If(IsInVocabulary(name), "unhandled:", "unknown:") & name
    End Function

End Class
