Imports System.Text.RegularExpressions

''' <summary>
''' Parses authored tracked-change markup (
''' <c>[DEL_START]x[DEL_END][INS_START]y[INS_END]</c> or either half
''' alone) into a <see cref="DiffReviewModel"/> for review.
''' </summary>
''' <remarks>
''' Grammar:
'''
''' <list type="bullet">
''' <item><description>Balanced delete+insert → one changed hunk.</description></item>
''' <item><description>Delete-only → removed run with an empty insertion.</description></item>
''' <item><description>Insert-only → added run anchored by the surrounding unchanged context.</description></item>
''' </list>
''' </remarks>
Public Module DiffReviewMarkup

    Private Const INS_OPEN As String = "[INS_START]"
    Private Const INS_CLOSE As String = "[INS_END]"
    Private Const DEL_OPEN As String = "[DEL_START]"
    Private Const DEL_CLOSE As String = "[DEL_END]"

    ''' <summary>
    ''' These kind codes exist only in rawSeg.
    ''' </summary>
    Private Const KIND_UNCHANGED As Integer = 0
    Private Const KIND_DELETED As Integer = 1
    Private Const KIND_INSERTED As Integer = 2

    ''' <summary>Groups the marker tiles into changed hunks that the
    ''' author accepts or rejects as a unit.</summary>
    Public Function Parse(ByVal markup As String) As DiffReviewModel
        Dim model = New DiffReviewModel()
        ' rawSeg and rawTxt are parallel lists: entry i of each describes the same run.
        Dim rawSeg As New List(Of Integer)()
        Dim rawTxt As New List(Of String)()

        Dim remaining As String = If(markup, "")
        Do While remaining.Length > 0
            ' Ordinal search, so the markers must match exactly, including case. Whichever
            ' marker type appears first decides the next run.
            Dim insAt = remaining.IndexOf(INS_OPEN, StringComparison.Ordinal)
            Dim delAt = remaining.IndexOf(DEL_OPEN, StringComparison.Ordinal)

            Dim at As Integer
            Dim kind As Integer
            If insAt = -1 AndAlso delAt = -1 Then
                at = -1
                kind = KIND_UNCHANGED
            ElseIf insAt = -1 OrElse (delAt <> -1 AndAlso delAt < insAt) Then
                at = delAt
                kind = KIND_DELETED
            Else
                at = insAt
                kind = KIND_INSERTED
            End If

            If at = -1 Then
                rawSeg.Add(KIND_UNCHANGED)
                rawTxt.Add(remaining)
                Exit Do
            End If

            ' Text before the marker becomes an unchanged run. A marker at position 0 adds
            ' nothing here.
            If at > 0 Then
                rawSeg.Add(KIND_UNCHANGED)
                rawTxt.Add(remaining.Substring(0, at))
            End If

            Dim open As String = If(kind = KIND_DELETED, DEL_OPEN, INS_OPEN)
            Dim close As String = If(kind = KIND_DELETED, DEL_CLOSE, INS_CLOSE)

            ' Only the close tag of the same kind is searched for. A marker of the other kind
            ' inside this run stays as literal text.
            remaining = remaining.Substring(at + open.Length)
            Dim closeAt = remaining.IndexOf(close, StringComparison.Ordinal)

            ' An unterminated marker takes the whole rest of the input as its text.
            If closeAt = -1 Then
                rawSeg.Add(kind)
                rawTxt.Add(remaining)
                Exit Do
            Else
                rawSeg.Add(kind)
                rawTxt.Add(remaining.Substring(0, closeAt))
                remaining = remaining.Substring(closeAt + close.Length)
            End If
        Loop

        Dim i = 0
        Do While i < rawSeg.Count
            If rawSeg(i) = KIND_UNCHANGED Then
                AppendUnchanged(model, rawTxt(i))
                i += 1
                Continue Do
            End If

            ' The index is assigned before the blank check. Dissolved hunks are never added,
            ' so the indexes of kept hunks stay contiguous from 0.
            Dim h = New DiffHunk With {.Index = model.Hunks.Count}

            ' Marker runs with no unchanged text between them merge into one hunk.
            ' "[DEL_START]a[DEL_END][DEL_START]b[DEL_END][INS_START]c[INS_END]" gives Deleted
            ' "ab" and Inserted "c".
            Do While i < rawSeg.Count AndAlso rawSeg(i) <> KIND_UNCHANGED
                If rawSeg(i) = KIND_DELETED Then
                    h.Deleted &= rawTxt(i)
                Else
                    h.Inserted &= rawTxt(i)
                End If
                i += 1
            Loop

            ' A hunk whose deleted and inserted text are both blank
            ' dissolves into a plain context run.
            If h.Deleted.Trim().Length = 0 AndAlso h.Inserted.Trim().Length = 0 Then
                AppendUnchanged(model, h.Resolved)
                Continue Do
            End If

            model.Hunks.Add(h)
            model.Blocks.Add(New DiffBlock() With {.Hunk = h})
        Loop

        Return model
    End Function

    ''' <summary>Renders a view of the document from the parsed
    ''' model. Unchanged runs are copied; a changed hunk contributes
    ''' its resolved text, except that <see
    ''' cref="DiffReviewOutput.TrackedChanges"/> re-embeds accepted
    ''' hunks as [INS]/[DEL] markers.</summary>
    Public Function Build(ByVal model As DiffReviewModel, ByVal output As DiffReviewOutput) As String
        ' A null model renders as an empty string.
        If model Is Nothing Then Return ""
        Dim sb As New Text.StringBuilder()
        For Each b In model.Blocks
            If Not b.IsChange Then
                sb.Append(b.Text)
                Continue For
            End If

            Dim h = b.Hunk
            ' Accepted hunks are re-emitted delete first, then insert, and an empty side is
            ' left out. Parsing the output again therefore regroups each one into a single
            ' hunk.
            If output <> DiffReviewOutput.TrackedChanges OrElse Not h.Accepted Then
                sb.Append(h.Resolved)
            Else
                If h.Deleted.Length > 0 Then
                    sb.Append(DEL_OPEN).Append(h.Deleted).Append(DEL_CLOSE)
                End If
                If h.Inserted.Length > 0 Then
                    sb.Append(INS_OPEN).Append(h.Inserted).Append(INS_CLOSE)
                End If
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>The document with every hunk replaced by its resolved
    ''' text.</summary>
    Public Function FinalText(ByVal model As DiffReviewModel) As String
        Return Build(model, DiffReviewOutput.FinalText)
    End Function

    ''' <summary>The document before the changes: unchanged runs plus
    ''' the deleted text of every hunk.</summary>
    Public Function OriginalText(ByVal model As DiffReviewModel) As String
        If model Is Nothing Then Return ""
        Dim sb As New Text.StringBuilder()
        For Each b In model.Blocks
            ' Ignores the accept/reject state of every hunk.
            sb.Append(If(b.IsChange, b.Hunk.Deleted, b.Text))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>The proposed document: unchanged runs plus the
    ''' inserted text of every hunk.</summary>
    Public Function ProposedText(ByVal model As DiffReviewModel) As String
        If model Is Nothing Then Return ""
        Dim sb As New Text.StringBuilder()
        For Each b In model.Blocks
            sb.Append(If(b.IsChange, b.Hunk.Inserted, b.Text))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Whitespace-delimited word count that treats mustache
    ''' slots as separators.</summary>
    Public Function WordCount(ByVal text As String) As Integer
        If String.IsNullOrEmpty(text) Then Return 0
        ' The lazy match replaces each slot separately. "Hi {{name}}, welcome" becomes "Hi  ,
        ' welcome", which counts 3 words because a lone "," counts. "." does not cross
        ' newlines, so a slot spanning lines is not replaced. ChrW(160) is the no-break space.
        Return Regex.Replace(text, "\{\{.*?\}\}", " ").Split(New Char() {" "c, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ChrW(160)}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    Private Sub AppendUnchanged(ByVal model As DiffReviewModel, ByVal text As String)
        ' Empty text adds no block. Text that follows an unchanged block is appended to it, so
        ' Blocks never holds two unchanged blocks in a row.
        If String.IsNullOrEmpty(text) Then Return
        Dim last = If(model.Blocks.Count = 0, Nothing, model.Blocks(model.Blocks.Count - 1))
        If last IsNot Nothing AndAlso Not last.IsChange Then
            last.Text &= text
        Else
            model.Blocks.Add(New DiffBlock() With {.Text = text})
        End If
    End Sub

End Module
