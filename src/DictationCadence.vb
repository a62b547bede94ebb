''' <summary>
''' How often a dictation cuts its audio into chunks for transcription. The overlay offers the three
''' steps as Faster, Balanced and More accurate; Medium is the older name of the balanced step.
''' </summary>
Public Enum DictationCadenceStep
    Seconds1
    Seconds2
    Seconds4
    Medium = Seconds2
End Enum

''' <summary>
''' The chunking thresholds of one cadence step. Frames are the 100 ms capture buffers of
''' DictationSession.
''' </summary>
Public Class DictationCadence
    Public ReadOnly Property MinChunkSec As Double
    Public ReadOnly Property MaxChunkSec As Double
    Public ReadOnly Property SilenceFramesNeeded As Integer
    Public ReadOnly Property MinSpeechFramesPerChunk As Integer

    Public Sub New(minChunkSec As Double, maxChunkSec As Double, silenceFramesNeeded As Integer, minSpeechFramesPerChunk As Integer)
        Me.MinChunkSec = minChunkSec
        Me.MaxChunkSec = maxChunkSec
        Me.SilenceFramesNeeded = silenceFramesNeeded
        Me.MinSpeechFramesPerChunk = minSpeechFramesPerChunk
    End Sub
End Class

''' <summary>
''' The preset table of the cadence steps and the token a step is stored under in the preferences.
''' </summary>
Public Module DictationCadencePresets
    Private ReadOnly Presets As New Dictionary(Of DictationCadenceStep, (Token As String, Cadence As DictationCadence)) From {
        {DictationCadenceStep.Seconds1, ("faster", New DictationCadence(1.0, 8.0, 3, 2))},
        {DictationCadenceStep.Seconds2, ("balanced", New DictationCadence(2.0, 12.0, 5, 3))},
        {DictationCadenceStep.Seconds4, ("accurate", New DictationCadence(4.0, 20.0, 8, 3))}
    }

    Public Function [For](cadenceStep As DictationCadenceStep) As DictationCadence
        Return Presets(cadenceStep).Cadence
    End Function

    Public Function ToToken(cadenceStep As DictationCadenceStep) As String
        Return Presets(cadenceStep).Token
    End Function

    ''' <summary>The step a stored token names; a blank or unknown token gives the balanced step.</summary>
    Public Function ParseStep(token As String) As DictationCadenceStep
        Dim wanted = If(token, "").Trim()
        For Each entry In Presets
            If String.Equals(entry.Value.Token, wanted, StringComparison.OrdinalIgnoreCase) Then Return entry.Key
        Next
        Return DictationCadenceStep.Seconds2
    End Function
End Module
