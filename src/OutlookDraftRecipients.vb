' Rewrites a recipient string as a "; "-joined list of trimmed, non-empty parts. Semicolons or
' commas in the input act as separators, and the text is returned trimmed but otherwise unchanged
' when neither split applies.
Option Strict On
Option Explicit On

Imports System.Linq

Public Module OutlookDraftRecipients
    Public Function Normalize(value As String) As String
        Dim trimmed As String = If(value, "").Trim()
        If trimmed.Length = 0 Then Return ""

        ' Semicolons take priority, and empty pieces are dropped, so "a@x;;b@y" gives "a@x; b@y".
        If trimmed.IndexOf(";"c) >= 0 Then
            Return JoinParts(trimmed.Split(";"c))
        End If

        Dim commaParts As String() = trimmed.Split(","c)
        ' Commas split only when every part contains an @, so "Smith, a@x" stays whole.
        If commaParts.Length > 1 AndAlso commaParts.All(AddressOf ContainsAddress) Then
            Return JoinParts(commaParts)
        End If

        Return trimmed
    End Function

    Private Function ContainsAddress(part As String) As Boolean
        Dim value As String = If(part, "").Trim()
        If value.Length = 0 Then Return False
        Return value.IndexOf("@"c) >= 0
    End Function

    Private Function JoinParts(parts As String()) As String
        Return String.Join("; ", parts.
            Select(Function(p) If(p, "").Trim()).
            Where(Function(p) p.Length > 0))
    End Function
End Module
