Imports System.Reflection

''' <summary>
''' English text for the keys of <see cref="LK"/>. The table gets a row for every key constant of LK,
''' then StringsEN fills the "en" column; an unknown key comes back as itself.
''' </summary>
Public Module Loc
    Private ReadOnly _table As New Lazy(Of Dictionary(Of String, Dictionary(Of String, String)))(AddressOf BuildTable)

    Public Function [Get](key As String) As String
        Dim row As Dictionary(Of String, String) = Nothing
        Dim text As String = Nothing
        If key IsNot Nothing AndAlso _table.Value.TryGetValue(key, row) AndAlso row.TryGetValue("en", text) Then
            Return text
        End If
        Return key
    End Function

    Private Function BuildTable() As Dictionary(Of String, Dictionary(Of String, String))
        Dim table As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.Ordinal)
        For Each field In GetType(LK).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If field.IsLiteral AndAlso field.FieldType Is GetType(String) Then
                table(CStr(field.GetRawConstantValue())) = New Dictionary(Of String, String)(StringComparer.Ordinal)
            End If
        Next
        StringsEN.Register(table)
        Return table
    End Function
End Module
