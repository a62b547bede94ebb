' Plain data for an edit preview: a raw response string plus a list of items holding before,
' after, diff markup and context text.
Option Strict On
Option Explicit On

Imports System.Collections.Generic

Public Class EditPreviewItem
    Public Property Kind As String
    Public Property Label As String
    Public Property Before As String = ""
    Public Property After As String = ""
    Public Property DiffMarkup As String = ""
    Public Property Context As String = ""
End Class

Public Class EditPreviewBundle
    Public Property RawResponse As String = ""
    Public Property Items As New List(Of EditPreviewItem)

    Public ReadOnly Property HasItems As Boolean
        Get
            ' Items is writable, so a list set to Nothing reads as no items instead of throwing.
            Return Items IsNot Nothing AndAlso Items.Count > 0
        End Get
    End Property
End Class
