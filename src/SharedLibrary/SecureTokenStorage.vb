Imports SharedLibrary.SharedLibrary
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.SharedLibrary
Public Class SecureTokenStorage
    ''' <summary>
    ''' Mixed into DPAPI as extra entropy, so changing it makes existing token files undecryptable,
    ''' and LoadRefreshToken then deletes them.
    ''' </summary>
    Private Const Entropy As String = "SyravioCopilotAuthEntropy"

    Private ReadOnly TokenFilePath As String

    Public Sub New()
        ' The folder must exist before SaveRefreshToken writes the file.
        Dim appFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Syravio AI Assistant")
        If Not Directory.Exists(appFolder) Then
            Directory.CreateDirectory(appFolder)
        End If

        TokenFilePath = Path.Combine(appFolder, "rt.dat")
    End Sub

    ''' <summary>
    ''' Encrypts and saves the refresh token to storage.
    ''' </summary>
    ''' <param name="token">The refresh token to store.</param>
    Public Sub SaveRefreshToken(ByVal token As String)
        ' A null or empty token is ignored and leaves any previously saved token in place.
        If String.IsNullOrEmpty(token) Then Return

        Dim tokenBytes As Byte() = Encoding.UTF8.GetBytes(token)
        Dim entropyBytes As Byte() = Encoding.UTF8.GetBytes(Entropy)

        ' ProtectedData.Protect is the DPAPI encryption method
        Dim encryptedBytes As Byte() = ProtectedData.Protect(tokenBytes, entropyBytes, DataProtectionScope.CurrentUser)

        ' Replaces any earlier token file entirely.
        File.WriteAllBytes(TokenFilePath, encryptedBytes)
    End Sub

    ''' <summary>
    ''' Decrypts and retrieves the stored refresh token.
    ''' </summary>
    ''' <returns>The decrypted refresh token, or null if no token is available.</returns>
    Public Function LoadRefreshToken() As String
        If Not File.Exists(TokenFilePath) Then
            Return Nothing
        End If

        ' A corrupted or foreign file is deleted and reported as no token; a read failure returns
        ' Nothing but keeps the file.
        Try
            Dim encryptedBytes As Byte() = File.ReadAllBytes(TokenFilePath)
            Dim entropyBytes As Byte() = Encoding.UTF8.GetBytes(Entropy)

            ' ProtectedData.Unprotect is the DPAPI decryption method for the current user profile
            Dim decryptedBytes As Byte() = ProtectedData.Unprotect(encryptedBytes, entropyBytes, DataProtectionScope.CurrentUser)

            Return Encoding.UTF8.GetString(decryptedBytes)
        Catch ex As CryptographicException
            ' The file may be corrupted, tampered with, or accessed by a different user
            ClearToken()
            Return Nothing
        Catch ex As IOException
            ' Handle potential IO errors while reading the file
            Return Nothing
        End Try
    End Function

    Public Sub ClearToken()
        If File.Exists(TokenFilePath) Then
            File.Delete(TokenFilePath)
        End If
    End Sub

End Class
End Namespace
