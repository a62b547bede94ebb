Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq

''' <summary>
''' Client of the writing-style endpoints (WritingStyleContract) under CopilotApiUrl/api/client.
''' Sends with the current session and never prompts; every failure is a WritingStyleApiException.
''' </summary>
Public Class WritingStylesClient

    Public Async Function GetStylesAsync(Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStyleList)
        ' Missing total or limit become 0. A missing or non-array items field leaves Items empty,
        ' and OfType skips any entry that is not a JSON object.
        Dim answer = Await SendAsync(HttpMethod.Get, WritingStyleContract.WritingStylesPath, Nothing, cancellationToken)
        Dim list As New WritingStyleList() With {
            .Total = If(answer.Value(Of Integer?)(WritingStyleContract.FieldTotal), 0),
            .Limit = If(answer.Value(Of Integer?)(WritingStyleContract.FieldLimit), 0)}
        Dim items = TryCast(answer(WritingStyleContract.FieldItems), JArray)
        If items IsNot Nothing Then list.Items.AddRange(items.OfType(Of JObject)().Select(AddressOf ParseItem))
        Return list
    End Function

    Public Async Function GetPreferenceAsync(Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStylePreference)
        ' Missing fields in the answer take the defaults set in ParsePreference.
        Return ParsePreference(Await SendAsync(HttpMethod.Get, WritingStyleContract.PreferencePath, Nothing, cancellationToken))
    End Function

    Public Async Function CreateStyleAsync(name As String, text As String, description As String,
                                           Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStyleItem)
        ' The created style is parsed from the answer body. An empty body gives an item with Id 0
        ' and empty strings.
        Return ParseItem(Await SendAsync(HttpMethod.Post, WritingStyleContract.WritingStylesPath, StyleBody(name, text, description), cancellationToken))
    End Function

    Public Async Function UpdateStyleAsync(id As Integer, name As String, text As String, description As String,
                                           Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStyleItem)
        Return ParseItem(Await SendAsync(HttpMethod.Put, WritingStyleContract.WritingStylePath(id), StyleBody(name, text, description), cancellationToken))
    End Function

    Public Async Function DeleteStyleAsync(id As Integer, Optional cancellationToken As CancellationToken = Nothing) As Task
        Await SendAsync(HttpMethod.Delete, WritingStyleContract.WritingStylePath(id), Nothing, cancellationToken)
    End Function

    ''' <summary>Makes the style the user's default; Nothing clears the default.</summary>
    Public Async Function SetDefaultStyleAsync(id As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStylePreference)
        ' A Nothing id is sent as an explicit JSON null, so the field is present in the body and
        ' asks for the default to be cleared.
        Dim body As New JObject From {{WritingStyleContract.FieldDefaultStyleId, If(id.HasValue, New JValue(id.Value), JValue.CreateNull())}}
        Return ParsePreference(Await SendAsync(HttpMethod.Put, WritingStyleContract.PreferencePath, body, cancellationToken))
    End Function

    Private Shared Function StyleBody(name As String, text As String, description As String) As JObject
        ' Nothing arguments are sent as "". The text argument goes under FieldInstructions, the
        ' name ParseItem reads back into Text.
        Return New JObject From {
            {WritingStyleContract.FieldName, If(name, "")},
            {WritingStyleContract.FieldDescription, If(description, "")},
            {WritingStyleContract.FieldInstructions, If(text, "")}}
    End Function

    Private Shared Function ParseItem(obj As JObject) As WritingStyleItem
        ' A Nothing object yields Nothing. This is how ParsePreference represents a missing or
        ' non-object effective style.
        If obj Is Nothing Then Return Nothing
        Return New WritingStyleItem() With {
            .Id = If(obj.Value(Of Integer?)("id"), 0),
            .Name = If(obj.Value(Of String)(WritingStyleContract.FieldName), ""),
            .Description = If(obj.Value(Of String)(WritingStyleContract.FieldDescription), ""),
            .Text = If(obj.Value(Of String)(WritingStyleContract.FieldInstructions), ""),
            .IsPreset = If(obj.Value(Of Boolean?)(WritingStyleContract.FieldIsPreset), False)}
    End Function

    Private Shared Function ParsePreference(obj As JObject) As WritingStylePreference
        Return New WritingStylePreference() With {
            .Enabled = If(obj.Value(Of Boolean?)(WritingStyleContract.FieldEnabled), True),
            .DefaultStyleId = obj.Value(Of Integer?)(WritingStyleContract.FieldDefaultStyleId),
            .EffectiveStyle = ParseItem(TryCast(obj(WritingStyleContract.FieldEffectiveStyle), JObject))}
    End Function

    ''' <summary>Sends the request; returns the JSON object answered (empty for no body).</summary>
    Private Shared Async Function SendAsync(method As HttpMethod, path As String, body As JObject,
                                            cancellationToken As CancellationToken) As Task(Of JObject)
        Dim url = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client" & path
        Dim raw As String
        Dim status As Integer
        Try
            Using request As New HttpRequestMessage(method, url)
                request.Headers.Add("accept", "application/json")
                If body IsNot Nothing Then request.Content = New StringContent(body.ToString(), Encoding.UTF8, "application/json")
                Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(request, HttpCompletionOption.ResponseContentRead, cancellationToken)
                    raw = Await response.Content.ReadAsStringAsync()
                    status = CInt(response.StatusCode)
                    If response.IsSuccessStatusCode Then
                        ' An empty success body, as a delete may return, becomes an empty JObject.
                        ' A body that is not a JSON object makes Parse throw; the Catch below
                        ' turns that into the same unreachable error.
                        Return If(String.IsNullOrWhiteSpace(raw), New JObject(), JObject.Parse(raw))
                    End If
                End Using
            End Using
        Catch ex As Exception When TypeOf ex IsNot OperationCanceledException
            Throw New WritingStyleApiException("Writing styles could not be reached: " & ex.Message, 0, "")
        End Try
        ' Reached only for a non-success status, with raw holding that response's body.
        Dim detail As String = ""
        Try
            ' The detail is best effort: a body that is empty, not JSON or without the field
            ' leaves it "".
            detail = If(JObject.Parse(raw)(WritingStyleContract.FieldErrorDetail)?.ToString(), "")
        Catch
        End Try
        Throw New WritingStyleApiException($"Writing styles error (HTTP {status}).", status, detail)
    End Function

End Class
