Imports System.Text.RegularExpressions

''' <summary>
''' The edit commands the assistant writes into an answer when the chat may change the document:
''' <c>[cmd:action name="value" ...]payload[/cmd]</c>. The host runs them (ExecuteCommands); the chat
''' shows and stores the answer without them.
''' </summary>
Public NotInheritable Class LLMEditCommands
    ''' <summary>Which editing command set a pane offers the assistant (sent with each turn).</summary>
    Public Enum AppKind
        Word
        Excel
        Outlook
    End Enum

    Private Shared ReadOnly CommandPattern As New Regex("\[cmd:(?<action>[\w-]+)(?<attrs>(?:\s+[\w-]+=""[^""]*"")*)\s*\](?<payload>.*?)\[/cmd\]",
                                                        RegexOptions.Singleline Or RegexOptions.IgnoreCase)
    Private Shared ReadOnly AttributePattern As New Regex("(?<name>[\w-]+)=""(?<value>[^""]*)""")
    ' An opening tag whose closing tag never came (a cut-off answer): everything from it on.
    Private Shared ReadOnly UnclosedPattern As New Regex("\[cmd:.*$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>The complete commands of a text, in order.</summary>
    Public Shared Function Parse(text As String) As List(Of LLMEditCommand)
        Dim commands As New List(Of LLMEditCommand)()
        If String.IsNullOrEmpty(text) Then Return commands
        For Each m As Match In CommandPattern.Matches(text)
            Dim command As New LLMEditCommand With {.Action = m.Groups("action").Value.ToLowerInvariant(), .Payload = m.Groups("payload").Value.Trim()}
            For Each a As Match In AttributePattern.Matches(m.Groups("attrs").Value)
                command.Attributes(a.Groups("name").Value) = a.Groups("value").Value
            Next
            commands.Add(command)
        Next
        Return commands
    End Function

    ''' <summary>The text without its commands (complete ones, and an unclosed one to the end), trimmed.</summary>
    Public Shared Function StripCommands(text As String) As String
        If String.IsNullOrEmpty(text) Then Return text
        Return UnclosedPattern.Replace(CommandPattern.Replace(text, ""), "").Trim()
    End Function
End Class
