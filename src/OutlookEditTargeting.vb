' Picks which of a counted set of draft candidates an edit should target, and flags the choice as
' ambiguous whenever more than one candidate exists.
Option Strict On
Option Explicit On

Public NotInheritable Class OutlookEditTargetChoice
    Public ReadOnly Property Index As Integer
    Public ReadOnly Property IsAmbiguous As Boolean

    Public Sub New(index As Integer, isAmbiguous As Boolean)
        Me.Index = index
        Me.IsAmbiguous = isAmbiguous
    End Sub
End Class

Public Module OutlookEditTargeting
    Public Function ChooseDraftIndex(candidateCount As Integer, activeCandidateIndex As Integer) As OutlookEditTargetChoice
        ' Index -1 means there is nothing to target.
        If candidateCount <= 0 Then Return New OutlookEditTargetChoice(-1, False)
        If candidateCount = 1 Then Return New OutlookEditTargetChoice(0, False)

        ' With several candidates, an in-range active index wins and otherwise the first is used,
        ' so count 3 with active 5 gives index 0.
        Dim idx As Integer = 0
        If activeCandidateIndex >= 0 AndAlso activeCandidateIndex < candidateCount Then
            idx = activeCandidateIndex
        End If

        Return New OutlookEditTargetChoice(idx, True)
    End Function
End Module
