' A plain data row for one context search result, holding three text fields and a selection flag.
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.WindowsRuntime
Imports SharedLibrary.SyravioCopilot.SharedLibrary
Imports SharedLibrary.SyravioCopilot.Text.ClassBulkTextProcessor
Public Class ContextSearchResultRow
    ''' <summary>
    ''' All three text fields start as empty strings rather than Nothing; Selected starts False.
    ''' </summary>
    Public Property PageLabel As String = ""
    Public Property ScoreLabel As String = ""
    Public Property Snippet As String = ""
    Public Property Selected As Boolean
End Class
