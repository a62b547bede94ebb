' Reads a line-based prompt file into style entries and can rename the file once it has been
' imported. ReadEntries checks that the file exists, reads every line and hands them to
' ParseEntries. ParseEntries splits each usable line on pipes into app, title and prompt, and
' NormalizeAppName limits the app to Word, Outlook or All. I/O failures come back as an empty list
' or False rather than as exceptions.
Imports System.Globalization
Imports System.IO

Public Class LegacyWritingStyleEntry
    Public Property App As String = "All"
    Public Property Title As String = ""
    Public Property Prompt As String = ""
End Class

Public NotInheritable Class LegacyWritingStyleFile
    Public Const ImportedSuffix As String = ".imported"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds the default location under the per-user local application data folder.
    ''' </summary>
    Public Shared Function DefaultPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Syravio AI Assistant", "Prompt Library", "MyStyle.prompts")
    End Function

    ''' <summary>
    ''' A blank path or any exception from File.Exists counts as missing.
    ''' </summary>
    Public Shared Function Exists(path As String) As Boolean
        If String.IsNullOrWhiteSpace(path) Then Return False
        Try
            Return File.Exists(path)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the file is absent or unreadable.
    ''' </summary>
    Public Shared Function ReadEntries(path As String) As List(Of LegacyWritingStyleEntry)
        If Not Exists(path) Then
            Return New List(Of LegacyWritingStyleEntry)
        End If
        Try
            Return ParseEntries(File.ReadAllLines(path))
        Catch
            Return New List(Of LegacyWritingStyleEntry)
        End Try
    End Function

    Public Shared Function ParseEntries(lines As IEnumerable(Of String)) As List(Of LegacyWritingStyleEntry)
        Dim entries As New List(Of LegacyWritingStyleEntry)
        If lines Is Nothing Then Return entries

        For Each line In lines
            If line Is Nothing Then Continue For
            Dim trimmed = line.Trim()
            If trimmed.Length = 0 Then Continue For
            ' Lines starting with ";" are comments.
            If trimmed.StartsWith(";", StringComparison.Ordinal) Then Continue For

            Dim firstPipe = trimmed.IndexOf("|"c)
            If firstPipe < 0 Then Continue For
            Dim secondPipe = trimmed.IndexOf("|"c, firstPipe + 1)

            Dim app As String
            Dim title As String
            Dim prompt As String

            ' With two pipes, the app is everything before the first pipe and the prompt is
            ' everything after the second, so later pipes stay in the prompt: "Word|Formal|Be
            ' brief|clear" gives Word, Formal and "Be brief|clear".
            If secondPipe >= 0 Then
                app = trimmed.Substring(0, firstPipe).Trim()
                title = trimmed.Substring(firstPipe + 1, secondPipe - firstPipe - 1).Trim()
                prompt = trimmed.Substring(secondPipe + 1).Trim()
            Else
                app = "All"
                title = trimmed.Substring(0, firstPipe).Trim()
                prompt = trimmed.Substring(firstPipe + 1).Trim()
            End If

            If title.Length = 0 OrElse prompt.Length = 0 Then Continue For

            Dim normalizedApp = NormalizeAppName(app)
            ' An empty or unknown app, such as "|T|P" or "Excel|T|P", drops the whole line instead
            ' of falling back to All.
            If normalizedApp Is Nothing Then Continue For

            entries.Add(New LegacyWritingStyleEntry With {
                .App = normalizedApp,
                .Title = title,
                .Prompt = prompt
            })
        Next

        Return entries
    End Function

    ''' <summary>
    ''' Moves the file to path.imported, or to path.imported.2, .3 and so on if that name is taken.
    ''' Returns False if the file is missing or the move throws.
    ''' </summary>
    Public Shared Function MarkImported(path As String) As Boolean
        If Not Exists(path) Then Return False
        Try
            Dim target = path & ImportedSuffix
            Dim attempt As Integer = 2
            While File.Exists(target)
                target = path & ".imported." & attempt.ToString(CultureInfo.InvariantCulture)
                attempt += 1
            End While
            File.Move(path, target)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches case-insensitively and returns the canonical casing.
    ''' </summary>
    Private Shared Function NormalizeAppName(input As String) As String
        If input Is Nothing Then Return Nothing
        Dim trimmed = input.Trim()
        If trimmed.Length = 0 Then Return Nothing
        If trimmed.Equals("Word", StringComparison.OrdinalIgnoreCase) Then Return "Word"
        If trimmed.Equals("Outlook", StringComparison.OrdinalIgnoreCase) Then Return "Outlook"
        If trimmed.Equals("All", StringComparison.OrdinalIgnoreCase) Then Return "All"
        Return Nothing
    End Function
End Class
