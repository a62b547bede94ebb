' Stores three per-user yes/no permission flags under one registry key in the current user's hive.
' Each flag has a getter and setter pair that share a nullable cache field. A getter checks its
' cache first and reads the registry only on the first call. It then caches whatever it settled
' on, including its default when the key or value is missing or the read throws. A setter updates
' the cache before writing, so this process sees the new value even if the write fails. The value
' is written as the text True or False, which the getters parse back.
Imports Microsoft.Win32

Public NotInheritable Class ContextPermissions
    Private Const RegistrySubKey As String = "Software\Syravio AI Assistant\Permissions"
    Private Const AllowOutlookValueName As String = "AllowOutlookRead"
    Private Const RequireEditApprovalValueName As String = "RequireEditApproval"
    Private Const PermitCommandsValueName As String = "PermitCommands"

    ''' <summary>
    ''' Nothing means not yet loaded. Once a getter or setter fills it, later getters never reread
    ''' the registry in this process, so outside edits to the key are not seen until restart.
    ''' </summary>
    Private Shared _cachedAllowOutlook As Boolean? = Nothing
    Private Shared _cachedRequireEditApproval As Boolean? = Nothing
    Private Shared _cachedPermitCommands As Boolean? = Nothing

    Private Sub New()
        ' Utility class - no instances.
    End Sub

    Public Shared Function GetAllowOutlookRead() As Boolean
        If _cachedAllowOutlook.HasValue Then
            Return _cachedAllowOutlook.Value
        End If

        ' Defaults to False. "True" in any case, or the text "1", yields True, while any other
        ' text, such as "yes" or "0", leaves False.
        Dim stored = False

        Try
            Using key = Registry.CurrentUser.OpenSubKey(RegistrySubKey)
                If key IsNot Nothing Then
                    Dim value = key.GetValue(AllowOutlookValueName)
                    If value IsNot Nothing Then
                        Dim str = value.ToString()
                        ' A failed parse writes False into stored, which is harmless only because
                        ' this flag's default is already False. The other getters parse into a
                        ' separate variable so that their True default survives unrecognised text.
                        Boolean.TryParse(str, stored)
                        If Not stored AndAlso String.Equals(str, "1", StringComparison.Ordinal) Then
                            stored = True
                        End If
                    End If
                End If
            End Using
        Catch
        End Try

        _cachedAllowOutlook = stored
        Return stored
    End Function

    Public Shared Sub SetAllowOutlookRead(value As Boolean)
        _cachedAllowOutlook = value

        Try
            ' CreateSubKey with True opens the key for writing and creates the whole path when it
            ' does not exist yet, so the first save also works for a user who has never stored a
            ' setting.
            Using key = Registry.CurrentUser.CreateSubKey(RegistrySubKey, True)
                If key IsNot Nothing Then
                    key.SetValue(AllowOutlookValueName, value.ToString(), RegistryValueKind.String)
                End If
            End Using
        Catch
        End Try
    End Sub

    Public Shared Function GetRequireEditApproval() As Boolean
        If _cachedRequireEditApproval.HasValue Then
            Return _cachedRequireEditApproval.Value
        End If

        ' Defaults to True, unlike the read flag. Only a parseable False or the text "0" turns
        ' approval off, so an unrecognised value such as "no" still requires approval.
        Dim stored = True

        Try
            Using key = Registry.CurrentUser.OpenSubKey(RegistrySubKey)
                If key IsNot Nothing Then
                    Dim value = key.GetValue(RequireEditApprovalValueName)
                    If value IsNot Nothing Then
                        Dim str = value.ToString()
                        Dim parsed As Boolean
                        If Boolean.TryParse(str, parsed) Then
                            stored = parsed
                        ElseIf String.Equals(str, "1", StringComparison.Ordinal) Then
                            stored = True
                        ElseIf String.Equals(str, "0", StringComparison.Ordinal) Then
                            stored = False
                        End If
                    End If
                End If
            End Using
        Catch
        End Try

        _cachedRequireEditApproval = stored
        Return stored
    End Function

    Public Shared Sub SetRequireEditApproval(value As Boolean)
        _cachedRequireEditApproval = value

        Try
            Using key = Registry.CurrentUser.CreateSubKey(RegistrySubKey, True)
                If key IsNot Nothing Then
                    key.SetValue(RequireEditApprovalValueName, value.ToString(), RegistryValueKind.String)
                End If
            End Using
        Catch
        End Try
    End Sub

    Public Shared Function GetPermitCommands() As Boolean
        If _cachedPermitCommands.HasValue Then
            Return _cachedPermitCommands.Value
        End If

        ' Uses the same parsing as the approval flag. It likewise stays True when the value is
        ' absent, unreadable or unrecognised, so commands are permitted unless a stored False or
        ' "0" says otherwise.
        Dim stored = True

        Try
            Using key = Registry.CurrentUser.OpenSubKey(RegistrySubKey)
                If key IsNot Nothing Then
                    Dim value = key.GetValue(PermitCommandsValueName)
                    If value IsNot Nothing Then
                        Dim str = value.ToString()
                        Dim parsed As Boolean
                        If Boolean.TryParse(str, parsed) Then
                            stored = parsed
                        ElseIf String.Equals(str, "1", StringComparison.Ordinal) Then
                            stored = True
                        ElseIf String.Equals(str, "0", StringComparison.Ordinal) Then
                            stored = False
                        End If
                    End If
                End If
            End Using
        Catch
        End Try

        _cachedPermitCommands = stored
        Return stored
    End Function

    Public Shared Sub SetPermitCommands(value As Boolean)
        _cachedPermitCommands = value

        Try
            Using key = Registry.CurrentUser.CreateSubKey(RegistrySubKey, True)
                If key IsNot Nothing Then
                    key.SetValue(PermitCommandsValueName, value.ToString(), RegistryValueKind.String)
                End If
            End Using
        Catch
        End Try
    End Sub

End Class
