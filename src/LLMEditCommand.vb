' Holds one parsed edit command: an action, a payload and named attributes whose keys match
' without regard to case.
Option Strict On
Option Explicit On

Imports System.Collections.Generic

Public Class LLMEditCommand
    Public Property Action As String
    Public Property Payload As String
    Public Property Attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Function GetAttr(name As String) As String
        Dim v As String = Nothing
        ' An absent attribute or a Nothing dictionary gives an empty string, never Nothing.
        If Attributes IsNot Nothing AndAlso Attributes.TryGetValue(name, v) Then Return v
        Return ""
    End Function
End Class
