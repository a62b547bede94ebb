''' <summary>
''' Caches writing styles, the default style id and the owner, stamped with the creation time in
''' UTC.
''' </summary>
Public Class WritingStyleSnapshot
    Public Property Styles As List(Of WritingStyleItem) = New List(Of WritingStyleItem)()
    Public Property DefaultStyleId As Integer?
    Public Property Owner As String = String.Empty
    Public Property CachedAtUtc As DateTime = DateTime.UtcNow
End Class
