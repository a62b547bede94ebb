' Keeps one shared in-memory list of writing styles, the current default id and the per-user style
' limit. The list is filled from the backend client, or from an on-disk snapshot when a fetch
' fails before any backend data has arrived. RefreshAsync is the only fetch path: it passes
' results to ApplyFromBackend on success and calls ApplyCacheIfEmpty on failure. Create, update,
' delete and default changes call the client and then RefreshAsync, so the list is replaced by a
' re-read rather than edited locally. Reset returns all shared state to its starting values, and
' ImportLegacyStylesOnceAsync relies on RefreshAsync to decide whether its one-time upload may
' run.
Imports System.Threading

''' <summary>
''' Process-wide cache of the signed-in user's writing styles.
'''
''' The cloud is the authoritative backing store. The on-disk cache is only
''' applied as a fallback when the backend cannot be reached.
''' </summary>
Public NotInheritable Class WritingStyleStore

    Private Shared ReadOnly Client As New WritingStylesClient()
    ''' <summary>
    ''' Allows one RefreshAsync at a time, so fetch-and-apply sequences cannot interleave; the
    ''' read-only properties and lookups do not take it.
    ''' </summary>
    Private Shared ReadOnly Gate As New SemaphoreSlim(1, 1)

    Private Shared _styles As New List(Of WritingStyleItem)()
    Private Shared _defaultStyleId As Integer?
    ''' <summary>
    ''' Replaced only by a positive limit from the backend, and restored by Reset.
    ''' </summary>
    Private Shared _styleLimit As Integer = WritingStyleContract.DefaultMaxStylesPerUser
    ''' <summary>
    ''' Set only after a successful backend fetch; EnsureLoadedAsync skips fetching once it is True.
    ''' </summary>
    Private Shared _loadedFromBackend As Boolean
    ''' <summary>
    ''' Set once any data source has been applied, so a later failed refresh cannot overwrite
    ''' backend data with the disk snapshot.
    ''' </summary>
    Private Shared _cacheApplied As Boolean
    ''' <summary>
    ''' Stops a second import attempt in this process until Reset clears it.
    ''' </summary>
    Private Shared _importAttempted As Boolean

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Styles As IReadOnlyList(Of WritingStyleItem)
        Get
            Return _styles
        End Get
    End Property

    Public Shared ReadOnly Property DefaultStyleId As Integer?
        Get
            Return _defaultStyleId
        End Get
    End Property

    Public Shared ReadOnly Property IsLoadedFromBackend As Boolean
        Get
            Return _loadedFromBackend
        End Get
    End Property

    Public Shared ReadOnly Property StyleLimit As Integer
        Get
            Return _styleLimit
        End Get
    End Property

    ''' <summary>True when the account is under the style limit and may create another style.</summary>
    Public Shared ReadOnly Property CanCreateMore As Boolean
        Get
            Return OwnedStyleCount() < _styleLimit
        End Get
    End Property

    Public Shared Function OwnedStyleCount() As Integer
        ' Presets are not counted, so they never use up the user's style limit.
        Return _styles.Where(Function(s) s IsNot Nothing AndAlso Not s.IsPreset).Count()
    End Function

    ''' <summary>
    ''' Resolution order is the stored default id, then any item flagged IsDefault, then the only
    ''' owned style when exactly one exists, then the first preset; otherwise it returns Nothing.
    ''' </summary>
    Public Shared Function DefaultStyle() As WritingStyleItem
        If _defaultStyleId.HasValue Then
            Dim byId = _styles.FirstOrDefault(Function(s) s IsNot Nothing AndAlso s.Id = _defaultStyleId.Value)
            If byId IsNot Nothing Then Return byId
        End If

        Dim byFlag = _styles.FirstOrDefault(Function(s) s IsNot Nothing AndAlso s.IsDefault)
        If byFlag IsNot Nothing Then Return byFlag

        Dim owned = _styles.Where(Function(s) s IsNot Nothing AndAlso Not s.IsPreset).ToList()
        If owned.Count = 1 Then Return owned(0)

        Return _styles.FirstOrDefault(Function(s) s IsNot Nothing AndAlso s.IsPreset)
    End Function

    Public Shared Function FindById(id As Integer) As WritingStyleItem
        Return _styles.FirstOrDefault(Function(s) s IsNot Nothing AndAlso s.Id = id)
    End Function

    ''' <summary>
    ''' Replaces the cache with the given items and preference, applies the
    ''' effective default, and persists the result to the fast cache.
    ''' Called internally when an authoritative cloud response arrives.
    ''' </summary>
    Private Shared Sub ApplyFromBackend(fetched As WritingStyleList, preference As WritingStylePreference)
        Dim [next] As New List(Of WritingStyleItem)()
        If fetched IsNot Nothing Then
            ' Null entries are dropped so later lambdas can read members without checks.
            [next].AddRange(fetched.Items.Where(Function(s) s IsNot Nothing))
        End If
        If fetched IsNot Nothing AndAlso fetched.Limit > 0 Then
            _styleLimit = fetched.Limit
        End If

        Dim selectedId As Integer? = Nothing
        Dim effective As WritingStyleItem = Nothing
        If preference IsNot Nothing Then
            selectedId = preference.DefaultStyleId
            effective = preference.EffectiveStyle
            If effective IsNot Nothing AndAlso effective.IsPreset Then
                ' Both Any checks together are true only when the fetched list is empty, so the
                ' effective preset is added just to give an empty account something to show.
                If Not [next].Any(Function(s) s.IsPreset) AndAlso Not [next].Any(Function(s) Not s.IsPreset) Then
                    [next].Add(effective)
                End If
            End If
        End If

        ' Every flag is rewritten from the preference, which clears stale IsDefault values; with
        ' no preference, selectedId is Nothing and all flags become False.
        For Each item In [next]
            item.IsDefault = selectedId.HasValue AndAlso item.Id = selectedId.Value
        Next

        _styles = [next]
        _defaultStyleId = selectedId
        _loadedFromBackend = True
        _cacheApplied = True

        ' The snapshot is written only when a style list was actually fetched, and it is tagged
        ' with the current owner key so Reset can decide whether to keep it.
        If fetched IsNot Nothing Then
            WritingStyleCache.Save(New WritingStyleSnapshot() With {
                .Styles = [next],
                .DefaultStyleId = selectedId,
                .Owner = CurrentOwnerKey(),
                .CachedAtUtc = DateTime.UtcNow
            })
        End If
    End Sub

    Private Shared Sub ApplyCacheIfEmpty()
        If _loadedFromBackend OrElse _cacheApplied Then
            Return
        End If
        ' Marked before loading, so a missing or unreadable snapshot is not retried on every
        ' failed refresh.
        _cacheApplied = True

        Dim unauthenticatedSnapshot = WritingStyleCache.Load()
        If unauthenticatedSnapshot IsNot Nothing Then
            _styles = If(unauthenticatedSnapshot.Styles, New List(Of WritingStyleItem)())
            _defaultStyleId = unauthenticatedSnapshot.DefaultStyleId
        End If
    End Sub

    ''' <summary>
    ''' Discards every in-memory style and clears the fast cache unless it is
    ''' owned by the current user.
    ''' </summary>
    Public Shared Sub Reset()
        _styles = New List(Of WritingStyleItem)()
        _defaultStyleId = Nothing
        _loadedFromBackend = False
        _cacheApplied = False
        _importAttempted = False
        _styleLimit = WritingStyleContract.DefaultMaxStylesPerUser
        WritingStyleCache.ClearUnlessOwnedBy(CurrentOwnerKey())
    End Sub

    ''' <summary>
    ''' Tries the claims in the listed order and returns the first non-blank one, trimmed; a missing
    ''' or blank claim moves on to the next, and any exception or missing claim set yields an empty
    ''' string.
    ''' </summary>
    Private Shared Function CurrentOwnerKey() As String
        Try
            Dim claims = AppSession.Auth?.AccessTokenClaims
            If claims Is Nothing Then Return String.Empty

            For Each claim In {"sub", "email", "preferred_username", "username"}
                Dim token = claims(claim)
                If token IsNot Nothing Then
                    Dim value = token.ToString()
                    If Not String.IsNullOrWhiteSpace(value) Then Return value.Trim()
                End If
            Next
        Catch
        End Try
        Return String.Empty
    End Function

    ''' <summary>Builds the backend description for an imported legacy prompt.</summary>
    Public Shared Function BuildImportDescription(entry As LegacyWritingStyleEntry) As String
        If entry Is Nothing Then Return ""
        ' A blank App or "All" in any casing means no description; any other value is returned as
        ' stored, untrimmed.
        If String.IsNullOrWhiteSpace(entry.App) OrElse entry.App.Equals("All", StringComparison.OrdinalIgnoreCase) Then
            Return ""
        End If
        Return entry.App
    End Function

    ''' <summary>Returns a name not present in <paramref name="used"/>.</summary>
    Public Shared Function MakeUniqueName(title As String, used As HashSet(Of String)) As String
        Dim baseName = If(title, "").Trim()
        If baseName.Length = 0 Then baseName = "Style"
        ' Example: title "Notes" with "Notes" already in used gives "Notes (2)", and if that is
        ' also taken, "Notes (3)".
        If baseName.Length > WritingStyleContract.MaxStyleNameLength Then baseName = baseName.Substring(0, WritingStyleContract.MaxStyleNameLength)

        If used Is Nothing Then Return baseName

        Dim candidate = baseName
        Dim counter = 2
        While used.Contains(candidate)
            Dim suffix = $" ({counter.ToString(System.Globalization.CultureInfo.InvariantCulture)})"
            Dim cappedBase = baseName
            ' The base is cut so that base plus suffix fits the length limit, always keeping at
            ' least one character; for a limit of 10, "Marketing!" with " (2)" becomes "Market
            ' (2)".
            If cappedBase.Length + suffix.Length > WritingStyleContract.MaxStyleNameLength Then
                cappedBase = cappedBase.Substring(0, Math.Max(1, WritingStyleContract.MaxStyleNameLength - suffix.Length))
            End If
            candidate = cappedBase & suffix
            counter += 1
        End While
        ' The chosen name is recorded so the next call with the same set skips it; when used is
        ' Nothing nothing is recorded.
        used.Add(candidate)
        Return candidate
    End Function

    ''' <summary>
    ''' Loads the cache from the backend unless it has already been loaded.
    ''' </summary>
    Public Shared Async Function EnsureLoadedAsync(Optional cancellationToken As CancellationToken = Nothing) As Task(Of Boolean)
        ' Only a real backend load short-circuits here; state filled from the disk cache still
        ' triggers a fetch.
        If _loadedFromBackend Then Return True
        Return Await RefreshAsync(cancellationToken).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Refreshes the cache from the backend and applies the result as the
    ''' authoritative cache. Falls back to the on-disk cache when the backend fails.
    ''' </summary>
    Public Shared Async Function RefreshAsync(Optional cancellationToken As CancellationToken = Nothing) As Task(Of Boolean)
        ' Cancellation while waiting throws before the Try is entered, so Release runs only after
        ' the gate has actually been acquired.
        Await Gate.WaitAsync(cancellationToken).ConfigureAwait(False)
        Try
            Dim fetched As WritingStyleList
            Dim preference As WritingStylePreference
            Try
                fetched = Await Client.GetStylesAsync(cancellationToken).ConfigureAwait(False)
                preference = Await Client.GetPreferenceAsync(cancellationToken).ConfigureAwait(False)
                ApplyFromBackend(fetched, preference)
                Return True
            Catch ex As Exception
                ApplyCacheIfEmpty()
                Return False
            End Try
        Finally
            Gate.Release()
        End Try
    End Function

    ''' <summary>Creates a style through the API and updates the cache from the response.</summary>
    Public Shared Async Function CreateAsync(name As String,
                                              text As String,
                                              Optional description As String = "",
                                              Optional makeDefault As Boolean = False,
                                              Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStyleItem)
        Dim created = Await Client.CreateStyleAsync(name, text, description, cancellationToken).ConfigureAwait(False)
        ' Only a positive id is sent as the new default.
        If created IsNot Nothing AndAlso makeDefault AndAlso created.Id > 0 Then
            Await Client.SetDefaultStyleAsync(created.Id, cancellationToken).ConfigureAwait(False)
        End If
        ' The refresh result is ignored, so the created item is returned even when the re-read
        ' fails; errors from the create call itself propagate before any refresh.
        Await RefreshAsync(cancellationToken).ConfigureAwait(False)
        Return created
    End Function

    ''' <summary>
    ''' Same pattern as CreateAsync: client errors reach the caller, and a failed refresh leaves the
    ''' previous list in place.
    ''' </summary>
    Public Shared Async Function UpdateAsync(id As Integer,
                                              name As String,
                                              text As String,
                                              Optional description As String = "",
                                              Optional cancellationToken As CancellationToken = Nothing) As Task(Of WritingStyleItem)
        Dim updated = Await Client.UpdateStyleAsync(id, name, text, description, cancellationToken).ConfigureAwait(False)
        Await RefreshAsync(cancellationToken).ConfigureAwait(False)
        Return updated
    End Function

    Public Shared Async Function DeleteAsync(id As Integer, Optional cancellationToken As CancellationToken = Nothing) As Task
        Await Client.DeleteStyleAsync(id, cancellationToken).ConfigureAwait(False)
        Await RefreshAsync(cancellationToken).ConfigureAwait(False)
    End Function

    Public Shared Async Function SetDefaultAsync(id As Integer?, Optional cancellationToken As CancellationToken = Nothing) As Task
        ' A Nothing id is passed to the client unchanged.
        Await Client.SetDefaultStyleAsync(id, cancellationToken).ConfigureAwait(False)
        Await RefreshAsync(cancellationToken).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Runs the one-shot silent migration of desktop prompts into cloud styles.
    ''' Does nothing if the user already has cloud styles or the import already ran.
    ''' </summary>
    Public Shared Async Function ImportLegacyStylesOnceAsync(Optional cancellationToken As CancellationToken = Nothing) As Task(Of Integer)
        If _importAttempted Then Return 0
        ' Set before any work, so a failed or partial attempt is not repeated in this process.
        _importAttempted = True

        Try
            Dim filePath = LegacyWritingStyleFile.DefaultPath()
            If Not LegacyWritingStyleFile.Exists(filePath) Then Return 0

            Dim fresh = Await RefreshAsync(cancellationToken).ConfigureAwait(False)
            ' The decision requires live backend data; cached styles alone never allow an import.
            If Not fresh Then Return 0

            If OwnedStyleCount() > 0 Then Return 0

            Dim entries = LegacyWritingStyleFile.ReadEntries(filePath)
            If entries.Count = 0 Then
                LegacyWritingStyleFile.MarkImported(filePath)
                Return 0
            End If

            Dim imported = 0
            Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            For Each entry In entries
                ' At most _styleLimit entries are uploaded; one that throws is skipped and does
                ' not count.
                If imported >= _styleLimit Then Exit For
                Try
                    Dim uniqueName = MakeUniqueName(entry.Title, used)
                    Await Client.CreateStyleAsync(uniqueName, entry.Prompt, BuildImportDescription(entry), cancellationToken).ConfigureAwait(False)
                    imported += 1
                Catch
                    Continue For
                End Try
            Next

            ' The file is marked only when at least one upload succeeded, or earlier when it held
            ' no entries, so an attempt where every upload failed leaves it unmarked.
            If imported > 0 Then
                LegacyWritingStyleFile.MarkImported(filePath)
                Await RefreshAsync(cancellationToken).ConfigureAwait(False)
            End If
            Return imported
        Catch
            Return 0
        End Try
    End Function

End Class
