Imports SyravioCopilot.Net

''' <summary>
''' The single client seam for generated-file saving. Given the files a message carries
''' (<see cref="ChatStreamFile"/>), each is downloaded through
''' <see cref="GeneratedFileDownload.SaveAsync"/> into the downloads folder, with a byte cap.
''' The result is carried rather than dropped. The surrounding layout, the wording and the
''' localisation stay per-editor. What this supplies is the shared acquisition and the shared
''' <i>outcome description</i> (<see cref="FormatList"/>).
''' </summary>
Public NotInheritable Class GeneratedFileSaver
    ''' <summary>
    ''' Only shared members are used, so the private constructor prevents creating instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ' The shared acquisition seam: the authenticated path every download takes.
    Private Shared Function SendAuthenticated(request As Net.Http.HttpRequestMessage,
                                              completionOption As Net.Http.HttpCompletionOption,
                                              cancellationToken As System.Threading.CancellationToken,
                                              budget As TimeSpan?) As Threading.Tasks.Task(Of Net.Http.HttpResponseMessage)
        ' SaveOneAsync passes this to SaveAsync as the sender, so every request in the batch
        ' uses the current session's authenticated send. A Nothing budget is forwarded
        ' unchanged.
        Return AppSession.Auth.SendAuthenticatedRequestAsync(request, completionOption, cancellationToken, budget)
    End Function

    ' The disk name for a file: the server-supplied file name first, else the id.
    Private Shared Function NameForDisk(item As ChatStreamFile) As String
        ' A whitespace-only name counts as absent. For example, FileName "  " with Id " abc "
        ' gives "abc". With neither present, the result is an empty string.
        Dim fileName As String = If(item?.FileName, "").Trim()
        If fileName.Length > 0 Then Return fileName
        Return If(item?.Id, "").Trim()
    End Function

    ' The display name, or a localised placeholder when the file carries no name.
    Private Shared Function DisplayNameOf(item As ChatStreamFile) As String
        Dim displayName As String = If(item?.DisplayName, "").Trim()
        If displayName.Length > 0 Then Return displayName
        Return Loc.Get("Chat_GeneratedFileUnnamed")
    End Function

    ''' <summary>
    ''' Renders the per-file outcomes as an outcome block: one shared sentence per file
    ''' (via <see cref="Describe"/>) under a heading. An empty string when there are no outcomes.
    ''' </summary>
    Public Shared Function FormatList(results As IEnumerable(Of SavedGeneratedFile)) As String
        ' Null entries are skipped. When nothing is left, the empty string lets the caller
        ' leave out the whole block, heading included.
        If results Is Nothing Then Return ""
        Dim lines As New List(Of String)()
        For Each result In results
            If result Is Nothing Then Continue For
            lines.Add("- " & Describe(result))
        Next
        If lines.Count = 0 Then Return ""
        Dim builder As New Text.StringBuilder()
        ' Lines are joined with LF only. Two outcomes give "**heading**\n- a\n- b".
        builder.Append("**").Append(Loc.Get("Chat_GeneratedFilesHeading")).Append("**")
        For Each line In lines
            builder.Append(vbLf).Append(line)
        Next
        Return builder.ToString()
    End Function

    ' One file's shared outcome sentence.
    Private Shared Function Describe(result As SavedGeneratedFile) As String
        Dim name As String = If(result.DisplayName, "").Trim()
        If name.Length = 0 Then name = Loc.Get("Chat_GeneratedFileUnnamed")

        ' The localised sentences must use only the placeholders passed here. The saved
        ' sentence receives {0} name and {1} path; the others receive {0} alone.
        Select Case result.Status
            Case GeneratedFileDownloadStatus.Saved
                Return String.Format(Loc.Get("Chat_GeneratedFileSaved"), name, result.SavedPath)
            Case GeneratedFileDownloadStatus.NotSignedIn
                Return String.Format(Loc.Get("Chat_GeneratedFileNotSignedIn"), name)
            Case GeneratedFileDownloadStatus.Cancelled
                Return String.Format(Loc.Get("Chat_GeneratedFileStopped"), name)
            ' Every status not listed above, including InvalidUrl and CrossOrigin, shares the
            ' failed sentence.
            Case Else
                Return String.Format(Loc.Get("Chat_GeneratedFileFailed"), name)
        End Select
    End Function

    ''' <summary>
    ''' Saves every generated file a message carries to disk and returns one
    ''' <see cref="SavedGeneratedFile"/> per file. Downloads go through the shared
    ''' <see cref="GeneratedFileDownload.SaveAsync"/>, one at a time, each carried into the
    ''' returned list. With no session, or when the downloads folder cannot be prepared, every
    ''' file carries a typed outcome instead. A <c>Nothing</c>/empty input yields an empty list.
    ''' </summary>
    Public Shared Async Function SaveAllAsync(files As IReadOnlyList(Of ChatStreamFile),
                                              Optional cancellationToken As Threading.CancellationToken = Nothing) As Threading.Tasks.Task(Of IReadOnlyList(Of SavedGeneratedFile))
        Dim results As New List(Of SavedGeneratedFile)()
        ' An empty input returns before any session or folder work.
        If files Is Nothing OrElse files.Count = 0 Then Return results

        ' No session: with no bearer there is nothing a save can do, so every file
        ' short-circuits to NotSignedIn here and no request runs.
        If AppSession.Auth Is Nothing OrElse Not AppSession.Auth.IsAuthenticated Then
            For Each item In files
                results.Add(New SavedGeneratedFile() With {
                    .DisplayName = DisplayNameOf(item),
                    .Status = GeneratedFileDownloadStatus.NotSignedIn,
                    .Detail = "no session"
                })
            Next
            Return results
        End If

        ' If the folder fails, Detail keeps only the exception's type name, not its message.
        Dim folder As String
        Try
            ' Resolve the downloads folder once for the batch.
            folder = DownloadLocation.EnsureFolder()
        Catch ex As Exception
            ' The folder can't be prepared: a typed miss for every file rather than a
            ' propagated throw.
            For Each item In files
                results.Add(New SavedGeneratedFile() With {
                    .DisplayName = DisplayNameOf(item),
                    .Status = GeneratedFileDownloadStatus.Failed,
                    .Detail = ex.GetType().Name
                })
            Next
            Return results
        End Try

        ' Files are saved one after another in input order, so results line up index-for-index
        ' with files.
        For Each item In files
            ' ConfigureAwait(False) means the returned task may finish off the calling
            ' context. UI callers must marshal back themselves.
            results.Add(Await SaveOneAsync(item, folder, cancellationToken).ConfigureAwait(False))
        Next
        Return results
    End Function

    ' One file's acquisition, carried to a SavedGeneratedFile outcome. A file whose download
    ' address does not resolve becomes a typed miss; the shared download owns the save itself.
    Private Shared Async Function SaveOneAsync(item As ChatStreamFile, folder As String,
                                               cancellationToken As Threading.CancellationToken) As Threading.Tasks.Task(Of SavedGeneratedFile)
        Dim displayName As String = DisplayNameOf(item)
        Dim resolvedUri = GeneratedFileDownload.ResolveDownloadUri(AppSession.CopilotApiUrl, item.DownloadUrl, item.Id)
        If resolvedUri Is Nothing Then
            ' A file with a download_url that did not resolve is outside the backend origin;
            ' one without a download_url has nothing to fetch.
            Dim refusedStatus = If(String.IsNullOrWhiteSpace(item.DownloadUrl),
                                   GeneratedFileDownloadStatus.InvalidUrl,
                                   GeneratedFileDownloadStatus.CrossOrigin)
            Return New SavedGeneratedFile() With {
                .DisplayName = displayName,
                .Status = refusedStatus,
                .Detail = If(refusedStatus = GeneratedFileDownloadStatus.CrossOrigin,
                             "url outside the backend origin",
                             "no id and no download_url")
            }
        End If

        ' The cap is 67108864 bytes, which is 64 × 1024 × 1024, or 64 MiB.
        Dim result = Await GeneratedFileDownload.SaveAsync(AddressOf SendAuthenticated, resolvedUri,
                                                           folder, NameForDisk(item),
                                                           NetworkBudgets.Interactive, cancellationToken,
                                                           67108864L, Nothing).ConfigureAwait(False)
        Return New SavedGeneratedFile() With {
            .DisplayName = If(result.Saved, result.FileName, displayName),
            .Status = result.Status,
            .SavedPath = result.SavedPath,
            .Detail = result.Detail
        }
    End Function
End Class
