''' <summary>A single document input: its name and plain text.</summary>
Public Class OfficeDocumentInput
    Public Property Name As String = ""
    Public Property Text As String = ""
End Class

Public Class OfficeCompletionRequest
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the action's fields and parameter entries into this request's own dictionary; a
    ''' Nothing action keeps the defaults, such as Service "word", and Nothing text becomes "".
    ''' </summary>
    Public Sub New(action As OfficeAction, text As String)
        If action IsNot Nothing Then
            Me.Service = action.Service
            Me.Action = action.Action
            Me.OutputMode = action.OutputMode
            Me.KeepFormat = action.KeepFormat
            For Each p In action.Params
                Params(p.Key) = p.Value
            Next
        End If
        Me.Text = If(text, "")
    End Sub

    Public Property Service As String = "word"

    Public Property Action As String = ""

    Public Property Text As String = ""

    Public Property OutputMode As String = "replace"

    Public Property KeepFormat As String = "none"

    Public Property Language As String = ""

    ''' <summary>
    ''' Ordinal like OfficeAction.Params, so keys copied in the constructor keep their exact case
    ''' and never merge.
    ''' </summary>
    Public Property Params As New Dictionary(Of String, Object)(StringComparer.Ordinal)

    Public Property Segments As List(Of String) = New List(Of String)()

    ''' <summary>User-authored rules, one per item.</summary>
    Public Property Rules As List(Of String) = New List(Of String)()

    ''' <summary>Additional documents supplied by the user.</summary>
    Public Property Documents As List(Of OfficeDocumentInput) = New List(Of OfficeDocumentInput)()
End Class
