' Turns the UAT mode on when an environment variable equals "1" or a marker file exists under
' local application data. While the mode is on, it records an auth phase string and supplies an
' e-mail and password taken from environment variables.
Imports System
Imports System.IO

Public Module UatMode

    Private Const EnableVariable As String = "SYRAVIO_UAT"
    Private Const EmailVariable As String = "SYRAVIO_UAT_EMAIL"
    Private Const PasswordVariable As String = "SYRAVIO_UAT_PASSWORD"

    Public Function MarkerPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "SyravioCopilot",
                            "uat.enabled")
    End Function

    Public Property AuthPhase As String = String.Empty

    Public Sub SetAuthPhase(value As String)
        ' When the mode is off, AuthPhase keeps its previous value. A Nothing value is stored as
        ' an empty string.
        If UatMode.IsEnabled() Then AuthPhase = If(value, String.Empty)
    End Sub

    Public Function IsEnabled() As Boolean
        Try
            ' The comparison is ordinal and exact, so "true" or " 1" does not enable the mode,
            ' though the marker file still can.
            If String.Equals(Environment.GetEnvironmentVariable(EnableVariable), "1", StringComparison.Ordinal) Then Return True
            Return File.Exists(MarkerPath())
        Catch
            Return False
        End Try
    End Function

    Public Function TryGetCredentials(ByRef email As String, ByRef password As String) As Boolean
        ' Both outputs are reset first, so every False return leaves empty strings.
        email = String.Empty
        password = String.Empty
        If Not UatMode.IsEnabled() Then Return False
        Try
            email = If(Environment.GetEnvironmentVariable(EmailVariable), String.Empty).Trim()
            password = If(Environment.GetEnvironmentVariable(PasswordVariable), String.Empty)
        Catch
            Return False
        End Try
        ' The e-mail is trimmed but the password is not, and either being empty gives False.
        Return email.Length > 0 AndAlso password.Length > 0
    End Function

End Module
