''' <summary>
''' One sentence of a text: its position in the list, its text, and where it stands in the text.
''' </summary>
Public Class SentenceSegment
    Public Sub New(index As Integer, text As String, start As Integer, length As Integer)
        Me.Index = index
        Me.Text = text
        Me.Start = start
        Me.Length = length
    End Sub

    Public ReadOnly Property Index As Integer
    Public ReadOnly Property Text As String
    Public ReadOnly Property Start As Integer
    Public ReadOnly Property Length As Integer
End Class

''' <summary>
''' Splits a text into sentences for read aloud. A sentence ends at . ! ? or … (with any closing
''' quotes or brackets after it) followed by white space or the end, and at every line break, so
''' "3.14" or "e.g.x" stay whole. Each sentence is trimmed; its offsets point into the original text.
''' </summary>
Public NotInheritable Class SentenceSplitter
    Private Const Terminators As String = ".!?…"
    Private Const Closers As String = ".!?…""')]»”’"

    Private Sub New()
    End Sub

    Public Shared Function Split(text As String) As IReadOnlyList(Of SentenceSegment)
        Dim result As New List(Of SentenceSegment)
        If String.IsNullOrEmpty(text) Then Return result
        Dim start = 0
        Dim i = 0
        While i < text.Length
            Dim c = text(i)
            If c = ControlChars.Cr OrElse c = ControlChars.Lf Then
                AddSegment(result, text, start, i)
                start = i + 1
            ElseIf Terminators.IndexOf(c) >= 0 Then
                Dim j = i + 1
                While j < text.Length AndAlso Closers.IndexOf(text(j)) >= 0
                    j += 1
                End While
                If j >= text.Length OrElse Char.IsWhiteSpace(text(j)) Then
                    AddSegment(result, text, start, j)
                    start = j
                End If
                i = j
                Continue While
            End If
            i += 1
        End While
        AddSegment(result, text, start, text.Length)
        Return result
    End Function

    ''' <summary>Adds text(first .. last-1) without its surrounding white space, if anything is left.</summary>
    Private Shared Sub AddSegment(result As List(Of SentenceSegment), text As String, first As Integer, last As Integer)
        While first < last AndAlso Char.IsWhiteSpace(text(first))
            first += 1
        End While
        While last > first AndAlso Char.IsWhiteSpace(text(last - 1))
            last -= 1
        End While
        If last > first Then result.Add(New SentenceSegment(result.Count, text.Substring(first, last - first), first, last - first))
    End Sub
End Class
