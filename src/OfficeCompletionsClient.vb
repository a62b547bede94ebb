' Sends a text-processing request to a backend completions route and turns the HTTP reply into an
' OfficeCompletionResult. CompleteAsync checks the action, ensures sign-in through AppSession,
' serializes the payload from BuildPayload, and posts it under an optional timeout. Error replies
' go through ExtractErrorMessage and success replies through ParseSuccess. A result either carries
' the parsed fields or is a failure or cancellation, and its list properties stay Nothing when the
' reply omits the matching array. ApplyResponseLanguage and NormalizeLanguage share one rule: a
' language starting with "de" maps to "de" and anything else maps to "en".
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>Outcome of one Office completions call.</summary>
Public Class OfficeCompletionResult
    ''' <summary>
    ''' The defaults describe a failed, non-canceled outcome, so a bare instance reads as a failure
    ''' until ParseSuccess sets Succeeded to True.
    ''' </summary>
    Public Property Succeeded As Boolean = False
    Public Property Canceled As Boolean = False
    Public Property ErrorMessage As String = ""
    Public Property StatusCode As Integer = 0

    ''' <summary>Result text.</summary>
    Public Property Text As String = ""

    Public Property ModelRef As String = ""
    Public Property ModelLabel As String = ""
    ''' <summary>
    ''' ParseSuccess sets this to 1 when the reply has no "rounds" property.
    ''' </summary>
    Public Property Rounds As Integer = 0
    ''' <summary>
    ''' Starts empty, and ParseSuccess substitutes an empty list for a missing array, so callers can
    ''' enumerate warnings without a null check.
    ''' </summary>
    Public Property Warnings As List(Of String) = New List(Of String)()

    ''' <summary>Segment results.</summary>
    Public Property Segments As List(Of String) = Nothing

    ''' <summary>Findings.</summary>
    Public Property Findings As List(Of Dictionary(Of String, String)) = Nothing

    ''' <summary>Records; each is a key -> value map.</summary>
    Public Property Records As List(Of JObject) = Nothing

    ''' <summary>Schema columns.</summary>
    Public Property SchemaColumns As List(Of Dictionary(Of String, String)) = Nothing

    ''' <summary>Rows; parallel to SchemaColumns.</summary>
    Public Property Rows As List(Of List(Of String)) = Nothing

    ''' <summary>
    ''' A null message becomes "". CompleteAsync passes status 0 for sign-in, timeout and connection
    ''' failures, so 0 means no HTTP status was received.
    ''' </summary>
    Public Shared Function Failure(message As String, Optional statusCode As Integer = 0) As OfficeCompletionResult
        Return New OfficeCompletionResult() With {.Succeeded = False, .ErrorMessage = If(message, ""), .StatusCode = statusCode}
    End Function

    ''' <summary>
    ''' ErrorMessage stays empty here, and Canceled separates a caller-requested stop from a
    ''' timeout, which is reported through Failure instead.
    ''' </summary>
    Public Shared Function Cancellation() As OfficeCompletionResult
        Return New OfficeCompletionResult() With {.Succeeded = False, .Canceled = True}
    End Function
End Class

''' <summary>
''' Client for the backend AI Office completions endpoint.
''' POSTs an <c>OfficeCompletionRequest</c> (selected text plus prompt) to
''' <c>/api/client/copilot/office/completions</c> and parses the response.
''' </summary>
Public Class OfficeCompletionsClient

    ''' <summary>
    ''' CompleteAsync trims trailing slashes from the base URL before appending this route, so a
    ''' base ending in "/" does not produce a doubled slash.
    ''' </summary>
    Public Const RoutePath As String = "/api/client/copilot/office/completions"

    ''' <summary>
    ''' Maps the request onto the backend's snake_case keys. It fills defaults for blank fields:
    ''' output_mode becomes "replace", keep_format becomes "none", and language is normalized to
    ''' "de" or "en".
    ''' </summary>
    Private Shared Function BuildPayload(request As OfficeCompletionRequest) As Dictionary(Of String, Object)
        Dim payload As New Dictionary(Of String, Object)(StringComparer.Ordinal) From {
            {"service", request.Service},
            {"action", request.Action},
            {"text", If(request.Text, "")},
            {"output_mode", If(String.IsNullOrEmpty(request.OutputMode), "replace", request.OutputMode)},
            {"keep_format", If(String.IsNullOrEmpty(request.KeepFormat), "none", request.KeepFormat)},
            {"language", NormalizeLanguage(request.Language)}
        }
        ' "params" is sent in every payload, as an empty object when the request has none.
        payload("params") = If(request.Params, New Dictionary(Of String, Object)())
        ' Segments, rules and documents are added only when non-empty, so the backend sees an
        ' absent key rather than an empty array.
        If request.Segments IsNot Nothing AndAlso request.Segments.Count > 0 Then
            payload("segments") = request.Segments
        End If
        If request.Rules IsNot Nothing AndAlso request.Rules.Count > 0 Then
            payload("rules") = request.Rules
        End If
        If request.Documents IsNot Nothing AndAlso request.Documents.Count > 0 Then
            ' Each document is copied as a name/text pair, with null values sent as "".
            Dim docs As New List(Of Dictionary(Of String, Object))
            For Each d In request.Documents
                docs.Add(New Dictionary(Of String, Object)(StringComparer.Ordinal) From {
                    {"name", If(d.Name, "")},
                    {"text", If(d.Text, "")}
                })
            Next
            payload("documents") = docs
        End If
        Return payload
    End Function

    ''' <summary>Stores the normalized language on the request and (unless overridden) in request.Params["response_language"].</summary>
    Public Shared Sub ApplyResponseLanguage(request As OfficeCompletionRequest, uiLanguage As String)
        ' A null request is ignored silently.
        If request Is Nothing Then
            Exit Sub
        End If

        Dim lang = NormalizeLanguage(uiLanguage)
        ' An explicit request language is kept as given. BuildPayload normalizes it only when the
        ' payload is built.
        If String.IsNullOrWhiteSpace(request.Language) Then
            request.Language = lang
        End If

        If request.Params Is Nothing Then
            request.Params = New Dictionary(Of String, Object)(StringComparer.Ordinal)
        End If
        Dim existing As Object = Nothing
        ' The value is replaced only when the key is missing, null or a blank string. A non-blank
        ' value such as "fr" is kept even though the payload's "language" would be "en".
        If Not request.Params.TryGetValue("response_language", existing) OrElse
           existing Is Nothing OrElse
           (TypeOf existing Is String AndAlso String.IsNullOrWhiteSpace(CType(existing, String))) Then
            request.Params("response_language") = lang
        End If
    End Sub

    ''' <summary>Collapses the request language into "de" or "en".</summary>
    Public Shared Function NormalizeLanguage(language As String) As String
        ' Examples: " de-CH " gives "de", "DE" gives "de", "German" gives "en", and null gives
        ' "en".
        If String.IsNullOrWhiteSpace(language) Then
            Return "en"
        End If
        Return If(language.Trim().StartsWith("de", StringComparison.OrdinalIgnoreCase), "de", "en")
    End Function

    ''' <summary>
    ''' Reads the "detail" property of a JSON error body. A non-blank string detail is returned as
    ''' is. A non-string detail is appended as compact JSON, for example "The AI service returned an
    ''' error (HTTP 422). [...]". Any other case falls back to the plain HTTP message.
    ''' </summary>
    Private Shared Function ExtractErrorMessage(raw As String, statusCode As Integer) As String
        Dim fallback As String = $"The AI service returned an error (HTTP {statusCode})."
        If String.IsNullOrWhiteSpace(raw) Then
            Return fallback
        End If

        ' A body that is not JSON throws during parsing. The exception is swallowed and the method
        ' falls through to the fallback message.
        Try
            Dim root = TryCast(JToken.Parse(raw), JObject)
            If root IsNot Nothing Then
                Dim detail = root("detail")
                If detail IsNot Nothing Then
                    If detail.Type = JTokenType.String Then
                        Dim message = detail.ToString()
                        If Not String.IsNullOrWhiteSpace(message) Then
                            Return message
                        End If
                    Else
                        Return fallback & " " & JsonConvert.SerializeObject(detail, Formatting.None)
                    End If
                End If
            End If
        Catch
        End Try

        Return fallback
    End Function

    Private Shared Function ParseSuccess(raw As String, statusCode As Integer) As OfficeCompletionResult
        ' Even under a 2xx status, a blank body is converted into a failure that keeps the status
        ' code.
        Dim result As New OfficeCompletionResult() With {.Succeeded = True, .StatusCode = statusCode}
        If String.IsNullOrWhiteSpace(raw) Then
            Return OfficeCompletionResult.Failure("The AI service returned an empty response.", statusCode)
        End If

        Dim root As JObject
        Try
            ' TryCast turns valid JSON that is not an object, such as an array, into Nothing, so
            ' it is handled like unparsable text.
            root = TryCast(JToken.Parse(raw), JObject)
        Catch
            root = Nothing
        End Try
        If root Is Nothing Then
            Return OfficeCompletionResult.Failure("The AI service returned an unexpected response.", statusCode)
        End If

        ' A missing or null string property becomes "", so Text, ModelRef and ModelLabel are never
        ' Nothing on success.
        result.Text = If(root.Value(Of String)("text"), "")
        result.ModelRef = If(root.Value(Of String)("model_ref"), "")
        result.ModelLabel = If(root.Value(Of String)("model_label"), "")
        result.Rounds = If(root("rounds") Is Nothing, 1, root.Value(Of Integer)("rounds"))
        result.Warnings = ReadStringList(root("warnings"))
        If result.Warnings Is Nothing Then
            result.Warnings = New List(Of String)()
        End If
        ' Unlike Warnings, Segments stays Nothing when the array is absent, so callers can tell
        ' "not returned" apart from "returned empty".
        result.Segments = ReadStringList(root("segments"))

        ' Entries that are not JSON objects are skipped, so the count can be lower than the reply
        ' array's length.
        Dim findingsArray = TryCast(root("findings"), JArray)
        If findingsArray IsNot Nothing Then
            result.Findings = New List(Of Dictionary(Of String, String))()
            For Each token In findingsArray
                Dim finding = TryCast(token, JObject)
                If finding IsNot Nothing Then
                    result.Findings.Add(ReadStringMap(finding))
                End If
            Next
        End If

        Dim recordsArray = TryCast(root("records"), JArray)
        If recordsArray IsNot Nothing Then
            result.Records = New List(Of JObject)()
            For Each token In recordsArray
                Dim record = TryCast(token, JObject)
                If record IsNot Nothing Then
                    ' Records are kept as raw JObject values so that nested and typed values
                    ' survive unchanged.
                    result.Records.Add(record)
                End If
            Next
        End If

        Dim schemaArray = TryCast(root("schema"), JArray)
        If schemaArray IsNot Nothing Then
            result.SchemaColumns = New List(Of Dictionary(Of String, String))()
            For Each token In schemaArray
                Dim col = TryCast(token, JObject)
                If col IsNot Nothing Then
                    result.SchemaColumns.Add(ReadStringMap(col))
                End If
            Next
        End If

        ' A row that is not an array is added as an empty list rather than skipped, so row
        ' positions stay aligned with the reply's array.
        Dim rowsArray = TryCast(root("rows"), JArray)
        If rowsArray IsNot Nothing Then
            result.Rows = New List(Of List(Of String))()
            For Each token In rowsArray
                Dim row = ReadStringList(token)
                result.Rows.Add(If(row, New List(Of String)()))
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns Nothing for any token that is not an array, including a missing property. Null items
    ''' become "", and other items use ToString, so nested objects appear as JSON text.
    ''' </summary>
    Private Shared Function ReadStringList(token As JToken) As List(Of String)
        Dim array = TryCast(token, JArray)
        If array Is Nothing Then
            Return Nothing
        End If
        Dim list As New List(Of String)()
        For Each item In array
            list.Add(If(item Is Nothing OrElse item.Type = JTokenType.Null, "", item.ToString()))
        Next
        Return list
    End Function

    Private Shared Function ReadStringMap(source As JObject) As Dictionary(Of String, String)
        ' Keys compare case-insensitively, so "Severity" and "severity" collide and the later
        ' property overwrites the earlier one.
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each prop In source.Properties()
            values(prop.Name) = If(prop.Value Is Nothing OrElse prop.Value.Type = JTokenType.Null,
                                   "", prop.Value.ToString())
        Next
        Return values
    End Function

    Public Async Function CompleteAsync(request As OfficeCompletionRequest,
                                        Optional timeoutSeconds As Integer = 0,
                                        Optional cancellationToken As CancellationToken = Nothing) As Task(Of OfficeCompletionResult)
        ' Validation runs before sign-in, so an invalid request never triggers authentication.
        If request Is Nothing OrElse String.IsNullOrWhiteSpace(request.Action) Then
            Return OfficeCompletionResult.Failure("No action was specified for this command.", 0)
        End If

        Dim authenticated As Boolean
        Try
            ' A cancellation during sign-in is reported as a cancellation. Any other sign-in
            ' exception becomes a failure that carries its message.
            authenticated = Await AppSession.EnsureAuthenticatedAsync(True)
        Catch ex As OperationCanceledException
            Return OfficeCompletionResult.Cancellation()
        Catch ex As Exception
            Return OfficeCompletionResult.Failure("Sign-in failed: " & ex.Message, 0)
        End Try
        If Not authenticated Then
            Return OfficeCompletionResult.Failure("You are not signed in. Please sign in and try again.", 0)
        End If

        Dim url = AppSession.CopilotApiUrl.TrimEnd("/"c) & RoutePath
        Dim jsonPayload = JsonConvert.SerializeObject(BuildPayload(request))

        Dim linkedSource As CancellationTokenSource = Nothing
        Try
            Dim effectiveToken = cancellationToken
            ' When timeoutSeconds is zero or negative, the caller's token is used directly.
            ' Otherwise, the linked source fires on either caller cancellation or the elapsed
            ' timeout.
            If timeoutSeconds > 0 Then
                linkedSource = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken)
                linkedSource.CancelAfter(TimeSpan.FromSeconds(timeoutSeconds))
                effectiveToken = linkedSource.Token
            End If

            Using requestMessage As New HttpRequestMessage(HttpMethod.Post, url)
                requestMessage.Headers.Add("accept", "application/json")
                requestMessage.Content = New StringContent(jsonPayload, Encoding.UTF8, "application/json")
                ' The same timeout is also passed to the authenticated send, with Nothing when no
                ' timeout applies.
                Using response = Await AppSession.Auth.SendAuthenticatedRequestAsync(
                        requestMessage, HttpCompletionOption.ResponseContentRead, effectiveToken,
                        If(timeoutSeconds > 0, TimeSpan.FromSeconds(timeoutSeconds), CType(Nothing, TimeSpan?)))
                    ' The body is read before the status check because both the error path and the
                    ' success path need it.
                    Dim content = Await response.Content.ReadAsStringAsync()
                    If Not response.IsSuccessStatusCode Then
                        Return OfficeCompletionResult.Failure(ExtractErrorMessage(content, CType(response.StatusCode, Integer)), CType(response.StatusCode, Integer))
                    End If
                    Return ParseSuccess(content, CType(response.StatusCode, Integer))
                End Using
            End Using
        Catch ex As OperationCanceledException
            ' Only the caller's own token counts as a cancellation. Any other cancellation is
            ' reported as a timeout.
            If cancellationToken.IsCancellationRequested Then
                Return OfficeCompletionResult.Cancellation()
            End If
            Return OfficeCompletionResult.Failure("The request took longer than the configured timeout. Please try again or reduce the amount of text.", 0)
        Catch ex As Exception
            Return OfficeCompletionResult.Failure("The AI service could not be reached: " & ex.Message, 0)
        Finally
            ' Disposing in Finally also covers the Return statements inside the Using blocks and
            ' both Catch paths.
            If linkedSource IsNot Nothing Then
                linkedSource.Dispose()
            End If
        End Try
    End Function

End Class
