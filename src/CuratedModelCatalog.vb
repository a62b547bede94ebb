' Reads a JSON object's "items" array and returns the distinct model identifiers for one model
' type, in catalog order. ParseModelIds copes with blank or malformed JSON and filters items by
' type, then asks ModelIdentifier for each item's identifier. ModelIdentifier strips the
' "litellm:" prefix from LiteLLM entries and otherwise uses the trimmed id.
Imports Newtonsoft.Json.Linq

''' <summary>
''' Parses the curated model catalog into the model refs it lists for a
''' given model type.
''' </summary>
Public Module CuratedModelCatalog

    Private Const LiteLLMSource As String = "litellm"
    Private Const LiteLLMRefPrefix As String = "litellm:"

    Public Function ParseModelIds(json As String, modelType As String) As List(Of String)
        Dim ids As New List(Of String)()
        ' Blank input, JSON that fails to parse, and a missing or non-array "items" all return an
        ' empty list rather than throwing.
        If String.IsNullOrWhiteSpace(json) Then Return ids

        Dim items As JArray
        Try
            items = TryCast(JObject.Parse(json)("items"), JArray)
        Catch
            Return ids
        End Try
        If items Is Nothing Then Return ids

        Dim typed = items.OfType(Of JObject)()
        ' If no item has a type, every item counts as chat: a "chat" request returns all of them
        ' and any other type returns nothing.
        Dim hasTypes As Boolean = typed.Any(Function(o) Not String.IsNullOrWhiteSpace(o("type")?.ToString()))
        If Not hasTypes AndAlso Not String.Equals(modelType, "chat", StringComparison.OrdinalIgnoreCase) Then Return ids

        For Each item As JObject In items.OfType(Of JObject)()
            If hasTypes AndAlso Not String.Equals(item("type")?.ToString(), modelType, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim modelId As String = ModelIdentifier(item)
            ' The duplicate check on the resulting identifier is case-sensitive, so ids differing
            ' only by case are both kept, and the first occurrence fixes the order.
            If Not String.IsNullOrEmpty(modelId) AndAlso Not ids.Contains(modelId) Then ids.Add(modelId)
        Next

        Return ids
    End Function

    Private Function ModelIdentifier(item As JObject) As String
        Dim id As String = item("id")?.ToString()
        Dim source As String = item("source")?.ToString()
        ' An item counts as LiteLLM when its source says so, or when it has no source and its id
        ' has the prefix. For example, id "litellm: foo " gives "foo", while source "litellm" with
        ' an unprefixed id falls back to the trimmed name.
        If String.Equals(source, LiteLLMSource, StringComparison.OrdinalIgnoreCase) OrElse (String.IsNullOrEmpty(source) AndAlso id IsNot Nothing AndAlso id.StartsWith(LiteLLMRefPrefix, StringComparison.OrdinalIgnoreCase)) Then
            If Not String.IsNullOrEmpty(id) AndAlso id.StartsWith(LiteLLMRefPrefix, StringComparison.OrdinalIgnoreCase) Then
                Return id.Substring(LiteLLMRefPrefix.Length).Trim()
            End If
            Return If(item("name")?.ToString(), "").Trim()
        End If
        Return If(id, "").Trim()
    End Function

End Module
