' Keeps a plain-text file of consented e-mail addresses, one per line, under the plugin root
' directory. IsConfirmed scans the file, Confirm appends an address that is not already listed,
' and Clear deletes the file. Every file access runs under the same lock. Any I/O failure is
' swallowed, so a failed read reports not confirmed and a failed write or delete does nothing.
Imports System.IO
Imports System.Text

''' <summary>
''' Records the explicit user confirmation required before the Office
''' identity is auto registered, as a list of the allowed e-mail addresses
''' (one per line).
''' </summary>
Public Module OfficeIdentityConsent

    Private ReadOnly _gate As New Object()

    Private Function StorePath() As String
        Return Path.Combine(PluginPaths.RootDirectory, "office-identity-consent.txt")
    End Function

    Public Function IsConfirmed(email As String) As Boolean
        If String.IsNullOrWhiteSpace(email) Then Return False
        Try
            SyncLock _gate
                Dim storeFile As String = StorePath()
                If Not File.Exists(storeFile) Then Return False
                For Each line As String In File.ReadAllLines(storeFile, Encoding.UTF8)
                    ' Both sides are trimmed and compared without case, so entries differing only
                    ' by spaces or letter case match.
                    If String.Equals(line.Trim(), email.Trim(), StringComparison.OrdinalIgnoreCase) Then Return True
                Next
            End SyncLock
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Sub Confirm(email As String)
        ' Blank or already-listed addresses end the call before the lock, so repeated
        ' confirmations normally add no extra line.
        If String.IsNullOrWhiteSpace(email) OrElse IsConfirmed(email) Then Return
        Try
            SyncLock _gate
                ' An empty result from creating the root directory ends the call without writing.
                If String.IsNullOrEmpty(PluginPaths.EnsureDirectory(PluginPaths.RootDirectory)) Then Return
                File.AppendAllText(StorePath(), email.Trim() & Environment.NewLine, Encoding.UTF8)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Clear()
        Try
            SyncLock _gate
                Dim storeFile As String = StorePath()
                If File.Exists(storeFile) Then File.Delete(storeFile)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

End Module
