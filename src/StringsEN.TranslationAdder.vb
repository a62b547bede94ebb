' Builds a table from each string key to its per-language values, storing every added value under
' the currently set LanguageKey.
Partial Friend Class StringsEN

    Friend NotInheritable Class TranslationAdder
        Public Translations As Dictionary(Of String, Dictionary(Of String, String))
        Public LanguageKey As String

        Friend Sub Add(key As String, value As String)
            If Not Me.Translations.ContainsKey(key) Then
                Me.Translations(key) = New Dictionary(Of String, String)
            End If

            ' Adding a key again for the same language overwrites the earlier value.
            Me.Translations(key)(Me.LanguageKey) = value
        End Sub
    End Class

End Class
