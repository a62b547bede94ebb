Option Strict On
Option Explicit On


Public Class DiffHunk
    Public Property Index As Integer
    Public Property Deleted As String = ""
    Public Property Inserted As String = ""
    ''' <summary>
    ''' New hunks start accepted, so a preview nobody touches resolves to the inserted text.
    ''' </summary>
    Public Property Accepted As Boolean = True

    ' Resolved text -- what the document becomes when the chosen
    ' decision is applied. Rejecting unwinds the change to the
    ' original text.
    Public ReadOnly Property Resolved As String
        Get
            Return If(Accepted, Inserted, Deleted)
        End Get
    End Property
End Class

''' <summary>
''' A block without a hunk is unchanged text held in Text. A block with a hunk is a change.
''' </summary>
Public Class DiffBlock
    Public Property Hunk As DiffHunk
    Public Property Text As String = ""

    Public ReadOnly Property IsChange As Boolean
        Get
            Return Hunk IsNot Nothing
        End Get
    End Property
End Class
