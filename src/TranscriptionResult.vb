Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports Newtonsoft.Json

''' <summary>
''' Single timestamped fragment of a transcription.  Times are in seconds (whole
''' or fractional), matching the convention used by <c>whisper.cpp</c>'s
''' <c>--output-json-full</c> segments and OpenAI's <c>verbose_json</c>.
''' </summary>
Public Class TranscriptionSegment

    ''' <summary>
    ''' Maps the JSON keys start, end and text onto these properties.
    ''' </summary>
    <JsonProperty("start")>
    Public Property StartSec As Double

    <JsonProperty("end")>
    Public Property EndSec As Double

    <JsonProperty("text")>
    Public Property Text As String

    <JsonIgnore>
    Public ReadOnly Property StartTimestamp As String
        Get
            Return FormatTime(StartSec)
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property EndTimestamp As String
        Get
            Return FormatTime(EndSec)
        End Get
    End Property

    ''' <summary>
    ''' NaN and negative values show as 0:00, and fractions are truncated. For example, 65.7 gives
    ''' "1:05" and 3725 gives "1:02:05". Hours appear only when nonzero.
    ''' </summary>
    Private Shared Function FormatTime(secs As Double) As String
        If Double.IsNaN(secs) OrElse secs < 0 Then secs = 0
        Dim total As Integer = CInt(Math.Floor(secs))
        Dim hours As Integer = total \ 3600
        Dim minutes As Integer = (total Mod 3600) \ 60
        Dim seconds As Integer = total Mod 60
        If hours > 0 Then
            Return $"{hours}:{minutes:D2}:{seconds:D2}"
        End If
        Return $"{minutes}:{seconds:D2}"
    End Function

End Class

''' <summary>
''' Result of a transcription call.  Carries both the joined plain-text body and
''' an optional list of timestamped segments (empty when the backend returned
''' plain JSON or when a caller asked for text-only output).
''' </summary>
Public Class TranscriptionResult

    Public Property Text As String

    Public Property Language As String

    Public Property DurationSec As Double

    ''' <summary>
    ''' Starts as an empty list, so text-only results carry no segments rather than null.
    ''' </summary>
    Public Property Segments As New List(Of TranscriptionSegment)

End Class
