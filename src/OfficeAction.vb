' Describes one requested Office operation as a service/action pair with an output mode, a
' formatting rule and named parameters. It is built fluently by chaining With, To and Keeping,
' each of which changes this instance and returns it. Clone gives an independent copy for
' variants, and TargetWordCount reads one numeric parameter back.
Imports System.Globalization

Public Class OfficeAction
    Public Sub New(service As String, action As String)
        Me.Service = service
        Me.Action = action
        ' Ordinal keys are case-sensitive, so "tone" and "Tone" are separate parameters.
        Me.Params = New Dictionary(Of String, Object)(StringComparer.Ordinal)
    End Sub

    Public Property Service As String

    Public Property Action As String

    ''' <summary>
    ''' How the result should be used after the AI returns it (default "replace").
    ''' </summary>
    Public Property OutputMode As String = "replace"

    ''' <summary>
    ''' Whether the result must match the selected text's formatting.
    ''' "none" (default) — no formatting match is required.
    ''' </summary>
    Public Property KeepFormat As String = "none"

    Public Property Params As Dictionary(Of String, Object)

    Public Function [With](name As String, value As Object) As OfficeAction
        If String.IsNullOrEmpty(name) Then Return Me
        ' Blank names, Nothing and empty strings are ignored so unset options never reach Params;
        ' whitespace strings, 0 and False are kept, and a repeated name overwrites the earlier
        ' value.
        If value Is Nothing Then Return Me

        Dim textValue As String = TryCast(value, String)
        If textValue IsNot Nothing AndAlso textValue.Length = 0 Then Return Me

        Params(name) = value
        Return Me
    End Function

    Public Function [To](outputMode As String) As OfficeAction
        Me.OutputMode = outputMode
        Return Me
    End Function

    Public Function Keeping(keepFormat As String) As OfficeAction
        Me.KeepFormat = keepFormat
        Return Me
    End Function

    Public Function Clone() As OfficeAction
        Dim copy As New OfficeAction(Service, Action) With {
                    .OutputMode = OutputMode,
                    .KeepFormat = KeepFormat
                }
        ' The copy gets its own dictionary, so adding parameters to it leaves the original alone,
        ' but each value is assigned as is.
        For Each p In Params
            copy.Params(p.Key) = p.Value
        Next
        Return copy
    End Function

    ''' <summary>Target word count from the "target_words" parameter (0 = unknown).</summary>
    Public Function TargetWordCount() As Integer
        If Params Is Nothing Then Return 0
        Dim raw As Object = Nothing
        If Not Params.TryGetValue("target_words", raw) OrElse raw Is Nothing Then Return 0
        Dim n As Integer
        ' Works for stored numbers or text: 250 or "250" give 250, "-5" is clamped to 0, and
        ' "12.5" fails the integer parse and gives 0.
        If Integer.TryParse(raw.ToString(), NumberStyles.Integer, CultureInfo.InvariantCulture, n) Then
            Return If(n < 0, 0, n)
        End If
        Return 0
    End Function

    Public Overrides Function ToString() As String
        Return Service & "/" & Action
    End Function
End Class
