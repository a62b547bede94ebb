' Fetches the signed-in user's chat prompts and prompt folders from the Copilot client API and
' turns the JSON into plain objects. Both public methods first ensure the session is
' authenticated, build a URL from AppSession.CopilotApiUrl and send the request through
' AppSession.Auth. A non-success status throws; an empty, unparseable or unrecognised body yields
' an empty list. Each array entry is handed to ParsePrompt or ParseFolder, which accept either
' camelCase or snake_case keys and return Nothing for entries that must be skipped.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class PromptsClient
    ''' <summary>
    ''' One named input slot in a prompt template, with a display label and a type name.
    ''' </summary>
    Public Class VariableSchema
        Public Property Name As String
        Public Property Label As String
        Public Property VarType As String
    End Class

    ''' <summary>
    ''' A parsed prompt; the flag defaults here matter only when the object is built outside
    ''' ParsePrompt, which always sets both flags.
    ''' </summary>
    Public Class PromptItem
        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property TemplateText As String
        Public Property FolderId As Integer?
        Public Property Tags As List(Of String)
        Public Property VariablesSchema As List(Of VariableSchema)
        Public Property IsChatInput As Boolean = True
        Public Property IsSystemPrompt As Boolean = False
    End Class

    Public Class PromptFolderItem
        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
    End Class

    ''' <summary>
    ''' Returns Nothing when the object is Nothing or has no non-empty name, so callers can drop
    ''' such entries; every other field is filled with a fallback.
    ''' </summary>
    Private Shared Function ParsePrompt(obj As JObject) As PromptItem
        If obj Is Nothing Then Return Nothing

        Dim idRaw = obj("id")?.ToString()
        Dim idVal As Integer = 0
        ' TryParse leaves 0 on a missing or non-numeric id, so such a prompt is still kept with Id
        ' 0, unlike folders.
        Integer.TryParse(idRaw, idVal)

        Dim name = obj("name")?.ToString()
        If String.IsNullOrEmpty(name) Then Return Nothing

        Dim templateText = obj("templateText")?.ToString()
        ' Tries templateText, then template_text, then template, taking the first non-empty value;
        ' if none has one, TemplateText ends up as "".
        If String.IsNullOrEmpty(templateText) Then templateText = obj("template_text")?.ToString()
        If String.IsNullOrEmpty(templateText) Then templateText = obj("template")?.ToString()

        Dim folderId As Integer? = Nothing
        Dim folderRaw = obj("folderId")
        ' The snake_case key is consulted only when the camelCase key is absent or JSON null; a
        ' value that isn't an integer, such as "abc", leaves FolderId as Nothing.
        If folderRaw Is Nothing OrElse folderRaw.Type = JTokenType.Null Then folderRaw = obj("folder_id")
        If folderRaw IsNot Nothing AndAlso folderRaw.Type <> JTokenType.Null Then
            Dim fv As Integer
            If Integer.TryParse(folderRaw.ToString(), fv) Then folderId = fv
        End If

        Dim tags = New List(Of String)()
        Dim tagsArr = TryCast(obj("tags"), JArray)
        If tagsArr IsNot Nothing Then
            For Each t In tagsArr
                Dim s = t?.ToString()
                ' Blank tag entries are dropped, so ["a", "", "b"] becomes two tags.
                If Not String.IsNullOrEmpty(s) Then tags.Add(s)
            Next
        End If

        Dim varsSchema = New List(Of VariableSchema)()
        Dim varsArr = TryCast(obj("variablesSchema"), JArray)
        ' The snake_case array is used only when variablesSchema is missing or isn't an array.
        If varsArr Is Nothing Then varsArr = TryCast(obj("variables_schema"), JArray)
        If varsArr IsNot Nothing Then
            For Each v In varsArr
                Dim jv = TryCast(v, JObject)
                If jv Is Nothing Then Continue For
                Dim vname = jv("name")?.ToString()
                ' Variable entries that aren't objects or lack a name are skipped rather than
                ' failing the whole prompt.
                If String.IsNullOrEmpty(vname) Then Continue For
                ' A missing label key falls back to the variable name and a missing type key to
                ' "string".
                varsSchema.Add(New VariableSchema With {
                    .Name = vname,
                    .Label = If(jv("label")?.ToString(), vname),
                    .VarType = If(jv("type")?.ToString(), "string")
                })
            Next
        End If

        Dim isChatInput = True
        Dim chatInputRaw = obj("isChatInput")
        If chatInputRaw Is Nothing OrElse chatInputRaw.Type = JTokenType.Null Then chatInputRaw = obj("is_chat_input")
        If chatInputRaw IsNot Nothing AndAlso chatInputRaw.Type <> JTokenType.Null Then
            ' Boolean.TryParse writes False on failure, so a value like 1 or "yes" gives False
            ' rather than keeping the True default; a JSON true stringifies to "True" and parses.
            Boolean.TryParse(chatInputRaw.ToString(), isChatInput)
        End If

        Dim isSystemPrompt = False
        Dim systemPromptRaw = obj("isSystemPrompt")
        If systemPromptRaw Is Nothing OrElse systemPromptRaw.Type = JTokenType.Null Then systemPromptRaw = obj("is_system_prompt")
        If systemPromptRaw IsNot Nothing AndAlso systemPromptRaw.Type <> JTokenType.Null Then
            ' Same parsing rule as the chat flag: an unparseable value leaves False.
            Boolean.TryParse(systemPromptRaw.ToString(), isSystemPrompt)
        End If

        Return New PromptItem With {
            .Id = idVal,
            .Name = name,
            .Description = If(obj("description")?.ToString(), ""),
            .TemplateText = If(templateText, ""),
            .FolderId = folderId,
            .Tags = tags,
            .VariablesSchema = varsSchema,
            .IsChatInput = isChatInput,
            .IsSystemPrompt = isSystemPrompt
        }
    End Function

    ''' <summary>
    ''' Folders need a positive id: a missing, non-numeric, zero or negative id returns Nothing and
    ''' the folder is dropped, while a missing name just becomes "".
    ''' </summary>
    Private Shared Function ParseFolder(obj As JObject) As PromptFolderItem
        If obj Is Nothing Then Return Nothing
        Dim idVal As Integer = 0
        Integer.TryParse(obj("id")?.ToString(), idVal)
        If idVal <= 0 Then Return Nothing

        Dim name = obj("name")?.ToString()
        If String.IsNullOrEmpty(name) Then name = ""

        Return New PromptFolderItem With {
            .Id = idVal,
            .Name = name,
            .Description = If(obj("description")?.ToString(), "")
        }
    End Function

    ''' <summary>
    ''' Returns an empty list without a request when authentication can't be ensured; page and size
    ''' are passed through unchecked.
    ''' </summary>
    Public Async Function GetMyPromptsAsync(Optional search As String = Nothing, Optional folderId As Integer? = Nothing, Optional page As Integer = 1, Optional size As Integer = 100, Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of List(Of PromptItem))
        Dim result = New List(Of PromptItem)()
        If Not Await AppSession.EnsureAuthenticatedAsync(True) Then Return result

        ' Trimming trailing slashes keeps the joined path from holding a double slash when the
        ' configured URL ends in "/".
        Dim baseUrl = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client"
        Dim query = New StringBuilder()
        ' The prompt type is fixed to chat, and numbers are formatted with the invariant culture
        ' so the query never picks up locale-specific digits.
        query.Append("?prompt_type=chat")
        query.Append("&page=").Append(page.ToString(Globalization.CultureInfo.InvariantCulture))
        query.Append("&size=").Append(size.ToString(Globalization.CultureInfo.InvariantCulture))
        If Not String.IsNullOrWhiteSpace(search) Then
            ' Whitespace-only search text is omitted; other text is percent-encoded so characters
            ' like "&" or spaces can't break the query.
            query.Append("&search=").Append(Uri.EscapeDataString(search))
        End If
        If folderId.HasValue Then
            query.Append("&folder_id=").Append(folderId.Value.ToString(Globalization.CultureInfo.InvariantCulture))
        End If

        Dim url = baseUrl & "/copilot/prompt/my-prompts" & query.ToString()
        Using req = New HttpRequestMessage(HttpMethod.Get, url)
            req.Headers.Add("accept", "application/json")
            Using resp = Await AppSession.Auth.SendAuthenticatedRequestAsync(req, HttpCompletionOption.ResponseContentRead, cancellationToken, Nothing)
                ' Any non-success status throws with the numeric code and the response body,
                ' unlike the empty-list returns for bad bodies below.
                If Not resp.IsSuccessStatusCode Then
                    Dim err = Await resp.Content.ReadAsStringAsync()
                    Throw New Exception($"Prompts API error {CInt(resp.StatusCode)}: {err}")
                End If

                Dim txt = Await resp.Content.ReadAsStringAsync()
                If String.IsNullOrWhiteSpace(txt) Then Return result

                Dim token As JToken
                Try
                    token = JToken.Parse(txt)
                Catch
                    Return result
                End Try

                Dim items As JArray = Nothing
                ' Accepts either a bare array or an object carrying the array under items, checked
                ' before data.
                If TypeOf token Is JArray Then
                    items = DirectCast(token, JArray)
                ElseIf TypeOf token Is JObject Then
                    items = TryCast(DirectCast(token, JObject)("items"), JArray)
                    If items Is Nothing Then items = TryCast(DirectCast(token, JObject)("data"), JArray)
                End If
                If items Is Nothing Then Return result

                For Each itm In items
                    Dim obj = TryCast(itm, JObject)
                    If obj Is Nothing Then Continue For
                    Dim prompt = ParsePrompt(obj)
                    ' Only entries that ParsePrompt accepts, those with a non-empty name, reach
                    ' the result, so its count can be smaller than the server's array.
                    If prompt IsNot Nothing Then result.Add(prompt)
                Next
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Follows the same auth, request, error and body-shape rules as GetMyPromptsAsync but takes no
    ''' query parameters and parses entries with ParseFolder.
    ''' </summary>
    Public Async Function GetPromptFoldersAsync(Optional cancellationToken As Threading.CancellationToken = Nothing) As Task(Of List(Of PromptFolderItem))
        Dim result = New List(Of PromptFolderItem)()
        If Not Await AppSession.EnsureAuthenticatedAsync(True) Then Return result

        Dim baseUrl = AppSession.CopilotApiUrl.TrimEnd("/"c) & "/api/client"
        Dim url = baseUrl & "/copilot/prompt/folders/folders"
        Using req = New HttpRequestMessage(HttpMethod.Get, url)
            req.Headers.Add("accept", "application/json")
            Using resp = Await AppSession.Auth.SendAuthenticatedRequestAsync(req, HttpCompletionOption.ResponseContentRead, cancellationToken, Nothing)
                If Not resp.IsSuccessStatusCode Then
                    Dim err = Await resp.Content.ReadAsStringAsync()
                    Throw New Exception($"Prompt folders API error {CInt(resp.StatusCode)}: {err}")
                End If

                Dim txt = Await resp.Content.ReadAsStringAsync()
                If String.IsNullOrWhiteSpace(txt) Then Return result

                Dim token As JToken
                Try
                    token = JToken.Parse(txt)
                Catch
                    Return result
                End Try

                Dim items As JArray = Nothing
                If TypeOf token Is JArray Then
                    items = DirectCast(token, JArray)
                ElseIf TypeOf token Is JObject Then
                    items = TryCast(DirectCast(token, JObject)("items"), JArray)
                    If items Is Nothing Then items = TryCast(DirectCast(token, JObject)("data"), JArray)
                End If
                If items Is Nothing Then Return result

                For Each itm In items
                    Dim obj = TryCast(itm, JObject)
                    If obj Is Nothing Then Continue For
                    Dim folder = ParseFolder(obj)
                    ' Folders without a positive id come back as Nothing from ParseFolder and are
                    ' left out here.
                    If folder IsNot Nothing Then result.Add(folder)
                Next
            End Using
        End Using

        Return result
    End Function

End Class
