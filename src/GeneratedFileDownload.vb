Imports System.Net
Imports System.Net.Http

''' <summary>How one generated-file download ended.</summary>
Public Enum GeneratedFileDownloadStatus
    Saved
    Failed
    NotSignedIn
    Cancelled
    InvalidUrl
    CrossOrigin
    TooLarge
End Enum

''' <summary>One generated file's outcome as the chat shows it.</summary>
Public Class SavedGeneratedFile
    Public Property DisplayName As String
    Public Property Status As GeneratedFileDownloadStatus
    Public Property SavedPath As String
    Public Property Detail As String
End Class

''' <summary>The result of <see cref="GeneratedFileDownload.SaveAsync"/>.</summary>
Public Class GeneratedFileDownloadResult
    Public Property Status As GeneratedFileDownloadStatus
    Public Property FileName As String
    Public Property SavedPath As String
    Public Property Detail As String

    Public ReadOnly Property Saved As Boolean
        Get
            Return Status = GeneratedFileDownloadStatus.Saved
        End Get
    End Property
End Class

''' <summary>The user's downloads folder, where generated files are saved.</summary>
Public NotInheritable Class DownloadLocation
    Private Sub New()
    End Sub

    ''' <summary>Creates the folder when missing and returns its path; throws when it cannot.</summary>
    Public Shared Function EnsureFolder() As String
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Class

''' <summary>
''' Downloads one generated file from the backend into a folder: only addresses on the backend's own
''' origin are fetched, the body is capped at a byte limit, and an existing file is never overwritten.
''' </summary>
Public NotInheritable Class GeneratedFileDownload
    Private Const FileRoute As String = "/api/client/copilot/files/{0}/download"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The address to fetch: the download_url resolved against the backend URL when it stays on the
    ''' backend's scheme, host and port; without a download_url, the backend's file route for the id.
    ''' Nothing when neither is given or the address leaves the backend origin.
    ''' </summary>
    Public Shared Function ResolveDownloadUri(baseUrl As String, downloadUrl As String, fileId As String) As Uri
        Dim baseUri As Uri = Nothing
        If String.IsNullOrWhiteSpace(baseUrl) OrElse Not Uri.TryCreate(baseUrl.Trim(), UriKind.Absolute, baseUri) Then Return Nothing
        If String.IsNullOrWhiteSpace(downloadUrl) Then
            If String.IsNullOrWhiteSpace(fileId) Then Return Nothing
            Return New Uri(baseUri, String.Format(FileRoute, Uri.EscapeDataString(fileId.Trim())))
        End If
        Dim resolved As Uri = Nothing
        If Not Uri.TryCreate(baseUri, downloadUrl.Trim(), resolved) Then Return Nothing
        If Uri.Compare(resolved, baseUri, UriComponents.SchemeAndServer, UriFormat.SafeUnescaped,
                       StringComparison.OrdinalIgnoreCase) <> 0 Then Return Nothing
        Return resolved
    End Function

    ''' <summary>
    ''' Fetches <paramref name="address"/> through <paramref name="send"/> and saves the body into
    ''' <paramref name="folder"/> under a free variant of <paramref name="fileName"/>. Never throws:
    ''' every outcome is a typed result.
    ''' </summary>
    Public Shared Async Function SaveAsync(send As Func(Of HttpRequestMessage, HttpCompletionOption, CancellationToken, TimeSpan?, Task(Of HttpResponseMessage)),
                                           address As Uri, folder As String, fileName As String,
                                           budget As TimeSpan?, cancellationToken As CancellationToken,
                                           maxBytes As Long, progress As IProgress(Of Long)) As Task(Of GeneratedFileDownloadResult)
        Dim partPath As String = Nothing
        Try
            Using request As New HttpRequestMessage(HttpMethod.Get, address)
                Using response = Await send(request, HttpCompletionOption.ResponseHeadersRead, cancellationToken, budget).ConfigureAwait(False)
                    If response.StatusCode = HttpStatusCode.Unauthorized Then Return Outcome(GeneratedFileDownloadStatus.NotSignedIn, "HTTP 401")
                    If Not response.IsSuccessStatusCode Then Return Outcome(GeneratedFileDownloadStatus.Failed, "HTTP " & CInt(response.StatusCode))
                    If response.Content.Headers.ContentLength.GetValueOrDefault() > maxBytes Then
                        Return Outcome(GeneratedFileDownloadStatus.TooLarge, "over " & maxBytes & " bytes")
                    End If

                    Dim target = FreePath(folder, SafeName(fileName, address))
                    partPath = target & ".part"
                    Dim total As Long = 0
                    Using source = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False)
                        Using sink = File.Create(partPath)
                            Dim buffer(81919) As Byte
                            Do
                                Dim read = Await source.ReadAsync(buffer, 0, buffer.Length, cancellationToken).ConfigureAwait(False)
                                If read = 0 Then Exit Do
                                total += read
                                If total > maxBytes Then Return Outcome(GeneratedFileDownloadStatus.TooLarge, "over " & maxBytes & " bytes")
                                Await sink.WriteAsync(buffer, 0, read, cancellationToken).ConfigureAwait(False)
                                progress?.Report(total)
                            Loop
                        End Using
                    End Using
                    File.Move(partPath, target)
                    Return New GeneratedFileDownloadResult With {.Status = GeneratedFileDownloadStatus.Saved,
                        .FileName = Path.GetFileName(target), .SavedPath = target, .Detail = total & " bytes"}
                End Using
            End Using
        Catch ex As OperationCanceledException When cancellationToken.IsCancellationRequested
            Return Outcome(GeneratedFileDownloadStatus.Cancelled, "cancelled")
        Catch ex As Exception
            Return Outcome(GeneratedFileDownloadStatus.Failed, ex.GetType().Name)
        Finally
            ' A download that did not finish leaves no partial file behind.
            Try
                If partPath IsNot Nothing AndAlso File.Exists(partPath) Then File.Delete(partPath)
            Catch
            End Try
        End Try
    End Function

    Private Shared Function Outcome(status As GeneratedFileDownloadStatus, detail As String) As GeneratedFileDownloadResult
        Return New GeneratedFileDownloadResult With {.Status = status, .Detail = detail}
    End Function

    ' The file-name part only (no folders), invalid characters replaced; the address's last segment
    ' when no name is given.
    Private Shared Function SafeName(fileName As String, address As Uri) As String
        Dim name = If(fileName, "").Trim()
        If name.Length = 0 Then name = Uri.UnescapeDataString(address.Segments.Last())
        For Each c In Path.GetInvalidFileNameChars().Concat({"/"c, "\"c, ":"c})
            name = name.Replace(c, "_"c)
        Next
        Return name.Trim("."c, " "c)
    End Function

    ' "name.ext", else "name (2).ext", "name (3).ext" ... whichever does not exist yet.
    Private Shared Function FreePath(folder As String, name As String) As String
        Dim candidate = Path.Combine(folder, name)
        Dim n = 2
        While File.Exists(candidate)
            candidate = Path.Combine(folder, Path.GetFileNameWithoutExtension(name) & " (" & n & ")" & Path.GetExtension(name))
            n += 1
        End While
        Return candidate
    End Function
End Class
