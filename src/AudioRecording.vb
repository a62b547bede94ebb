' Stores metadata for audio recordings as one JSON file per recording in a per-user folder, and
' notifies UI code when that folder changes. AudioRecording is the serialised record.
' AudioRecordingRepository builds file paths from an id, reads files with one retry, and writes
' them through a temporary file under a shared lock. AudioRecordingsWatcher starts a file watcher
' at the first Subscribe, merges bursts of JSON file events with a 250 ms timer, and then calls
' each subscriber on the synchronisation context it subscribed from. The notification carries no
' file details: the sender is Nothing and the arguments are empty.
Imports System.Threading
Imports System.Windows.Forms
Imports Newtonsoft.Json

''' <summary>
''' Metadata for one saved audio recording. Serialised to
''' <c>{RootFolder}\{Id}.json</c> next to the
''' on-disk WAV <c>{RootFolder}\{Id}.wav</c>.
''' </summary>
Public Class AudioRecording
    <JsonProperty("id")> Public Property Id As String
    <JsonProperty("filePath")> Public Property FilePath As String
    <JsonProperty("durationMs")> Public Property DurationMs As Long
    <JsonProperty("createdAtUtc")> Public Property CreatedAtUtc As DateTime
    <JsonProperty("title")> Public Property Title As String
    <JsonProperty("transcription")> Public Property Transcription As String
    ''' <summary>
    ''' Starts as an empty list, so a record built in code has somewhere to add segments without a
    ''' null check.
    ''' </summary>
    <JsonProperty("segments")> Public Property Segments As New List(Of TranscriptionSegment)()
    <JsonProperty("language")> Public Property Language As String

    ''' <summary>
    ''' When the title is null, empty or only spaces, shows the creation time in local time, to the
    ''' minute. JsonIgnore keeps this computed value out of the file.
    ''' </summary>
    <JsonIgnore> Public ReadOnly Property DisplayTitle As String
        Get
            If Not String.IsNullOrWhiteSpace(Title) Then Return Title
            Return CreatedAtUtc.ToLocalTime().ToString("yyyy-MM-dd HH:mm")
        End Get
    End Property

    ''' <summary>
    ''' Shows whole seconds as minutes:seconds, and minutes never roll into hours. For example,
    ''' 125,900 ms gives 125 s and shows 2:05, and 3,725,000 ms shows 62:05. Any negative duration
    ''' shows 0:00.
    ''' </summary>
    <JsonIgnore> Public ReadOnly Property FormattedDuration As String
        Get
            Dim total = If(DurationMs < 0, 0, DurationMs \ 1000)
            Dim m = total \ 60
            Dim s = total Mod 60
            Return $"{m}:{s:00}"
        End Get
    End Property

    Public Function ToJson() As String
        Return JsonConvert.SerializeObject(Me, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Blank text, or text the deserialiser rejects, gives Nothing rather than an exception, so a
    ''' corrupt file is handled the same as a missing one.
    ''' </summary>
    Public Shared Function FromJson(s As String) As AudioRecording
        If String.IsNullOrWhiteSpace(s) Then Return Nothing
        Try
            Return JsonConvert.DeserializeObject(Of AudioRecording)(s)
        Catch
            Return Nothing
        End Try
    End Function
End Class

Public Module AudioRecordingRepository
    Private ReadOnly _ioLock As New Object()

    ''' <summary>
    ''' The file paths here and the watcher's folder all come from this per-user folder under local
    ''' application data. It is recomputed on every call.
    ''' </summary>
    Public Function RootFolder() As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Syravio AI Assistant", "audio_recordings")
    End Function

    ''' <summary>
    ''' A creation failure is swallowed. GetAll checks again that the folder exists, and Save then
    ''' fails at the write.
    ''' </summary>
    Public Sub EnsureFolder()
        Dim dir = RootFolder()
        If Not IO.Directory.Exists(dir) Then
            Try
                IO.Directory.CreateDirectory(dir)
            Catch
            End Try
        End If
    End Sub

    Public Function NewId() As String
        ' An id is the count of milliseconds since the Unix epoch, an underscore, and four random
        ' hex digits. Two ids made in the same millisecond differ unless their suffixes happen to
        ' match.
        Dim unixMs = CLng((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalMilliseconds)
        Dim rng = New Random()
        Dim suffix = rng.Next(0, &H10000).ToString("x4")
        Return $"{unixMs}_{suffix}"
    End Function

    Public Function GetWavPath(id As String) As String
        Return IO.Path.Combine(RootFolder(), id & ".wav")
    End Function

    Public Function GetJsonPath(id As String) As String
        Return IO.Path.Combine(RootFolder(), id & ".json")
    End Function

    ''' <summary>
    ''' Reads every .json file, so .tmp files left behind by an interrupted write are never parsed.
    ''' The list is sorted newest first.
    ''' </summary>
    Public Function GetAll() As List(Of AudioRecording)
        Dim result As New List(Of AudioRecording)()
        EnsureFolder()
        Dim dir = RootFolder()
        If Not IO.Directory.Exists(dir) Then Return result

        Dim files As String() = Nothing
        Try
            files = IO.Directory.GetFiles(dir, "*.json")
        Catch
            Return result
        End Try

        For Each f In files
            Dim rec = ReadJsonWithRetry(f)
            If rec Is Nothing Then Continue For
            If String.IsNullOrEmpty(rec.Id) Then Continue For
            If String.IsNullOrEmpty(rec.FilePath) Then Continue For
            ' The WAV check uses the path stored in the record, not GetWavPath. A record whose
            ' audio file is gone is left out but keeps its JSON file.
            If Not IO.File.Exists(rec.FilePath) Then Continue For
            result.Add(rec)
        Next

        ' Comparing b with a reverses the order. List.Sort is not stable, so records with equal
        ' times may come back in any order.
        result.Sort(Function(a, b) b.CreatedAtUtc.CompareTo(a.CreatedAtUtc))
        Return result
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty id, a missing file or an unreadable file. Unlike GetAll, it
    ''' does not check that the WAV file exists.
    ''' </summary>
    Public Function GetById(id As String) As AudioRecording
        If String.IsNullOrEmpty(id) Then Return Nothing
        Dim path = GetJsonPath(id)
        If Not IO.File.Exists(path) Then Return Nothing
        Return ReadJsonWithRetry(path)
    End Function

    ''' <summary>
    ''' A record without an id is ignored without error. Write errors from WriteJsonAtomic reach the
    ''' caller.
    ''' </summary>
    Public Sub Save(rec As AudioRecording)
        If rec Is Nothing OrElse String.IsNullOrEmpty(rec.Id) Then Return
        EnsureFolder()
        Dim json = rec.ToJson()
        WriteJsonAtomic(GetJsonPath(rec.Id), json)
    End Sub

    Public Sub Delete(id As String)
        If String.IsNullOrEmpty(id) Then Return
        ' Each delete has its own Try, so a locked WAV file still lets the JSON file be removed.
        ' The record then drops out of GetAll, and the watcher reports the JSON deletion.
        SyncLock _ioLock
            Try
                Dim wav = GetWavPath(id)
                If IO.File.Exists(wav) Then IO.File.Delete(wav)
            Catch
            End Try
            Try
                Dim jp = GetJsonPath(id)
                If IO.File.Exists(jp) Then IO.File.Delete(jp)
            Catch
            End Try
        End SyncLock
    End Sub

    Public Sub Rename(id As String, newTitle As String)
        ' Reads, changes one field and writes back. A missing record makes this do nothing, and a
        ' Nothing value is stored as an empty string.
        Dim rec = GetById(id)
        If rec Is Nothing Then Return
        rec.Title = If(newTitle, "")
        Save(rec)
    End Sub

    Public Sub UpdateTranscription(id As String, text As String)
        Dim rec = GetById(id)
        If rec Is Nothing Then Return
        rec.Transcription = If(text, "")
        Save(rec)
    End Sub

    Private Function ReadJsonWithRetry(path As String) As AudioRecording
        ' On an IOException, such as a sharing violation while another writer holds the file,
        ' waits 40 ms and tries once more. Two IOExceptions, or any other exception, give Nothing.
        ' Parse errors never reach these handlers, because FromJson already turns them into
        ' Nothing.
        For attempt = 1 To 2
            Try
                Dim raw = IO.File.ReadAllText(path, System.Text.Encoding.UTF8)
                Return AudioRecording.FromJson(raw)
            Catch ex As IO.IOException
                Thread.Sleep(40)
            Catch
                Return Nothing
            End Try
        Next
        Return Nothing
    End Function

    Private Sub WriteJsonAtomic(finalPath As String, json As String)
        SyncLock _ioLock
            ' Write the full text to a sibling .tmp file, then move it into place, so readers
            ' never parse half-written JSON. The .tmp name does not match "*.json". An existing
            ' file is replaced in one step, so a failure keeps it; the failure reaches the caller.
            Dim tempPath = finalPath & ".tmp"
            Try
                IO.File.WriteAllText(tempPath, json, New System.Text.UTF8Encoding(False))
                If IO.File.Exists(finalPath) Then
                    ' Replace needs an existing destination, so Move handles the first save.
                    ' Passing Nothing means no backup copy is made.
                    IO.File.Replace(tempPath, finalPath, Nothing)
                Else
                    IO.File.Move(tempPath, finalPath)
                End If
            Catch
                Try
                    ' Removing the temp file is best effort. Throw then rethrows the original
                    ' write error.
                    If IO.File.Exists(tempPath) Then IO.File.Delete(tempPath)
                Catch
                End Try
                Throw
            End Try
        End SyncLock
    End Sub
End Module

Public Module AudioRecordingsWatcher
    Private _watcher As IO.FileSystemWatcher
    Private _debounce As System.Windows.Forms.Timer
    Private _debounceSync As SynchronizationContext
    Private ReadOnly _gate As New Object()
    Private _started As Boolean = False
    ''' <summary>
    ''' Each entry pairs a handler with the context that was current when it subscribed. The same
    ''' handler can appear more than once. _gate guards this list, _started and every timer call.
    ''' </summary>
    Private ReadOnly _subscribers As New List(Of (Handler As EventHandler, Sync As SynchronizationContext))()

    ''' <summary>
    ''' Starts the watcher before registering, so the first subscriber's thread becomes the timer's
    ''' thread. A subscriber that has no context is called directly on whichever thread handles the
    ''' tick.
    ''' </summary>
    Public Sub Subscribe(handler As EventHandler)
        If handler Is Nothing Then Return
        EnsureStarted()
        SyncLock _gate
            _subscribers.Add((handler, SynchronizationContext.Current))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Matches by delegate reference, so the caller must pass the same delegate instance it
    ''' subscribed, and every registration of it is removed. The watcher keeps running with no
    ''' subscribers.
    ''' </summary>
    Public Sub Unsubscribe(handler As EventHandler)
        If handler Is Nothing Then Return
        SyncLock _gate
            For i = _subscribers.Count - 1 To 0 Step -1
                If _subscribers(i).Handler Is handler Then
                    _subscribers.RemoveAt(i)
                End If
            Next
        End SyncLock
    End Sub

    Private Sub EnsureStarted()
        SyncLock _gate
            ' Setup runs once. If creating the folder, watcher or timer throws, _started stays
            ' False and the next Subscribe tries again.
            If _started Then Return
            Try
                AudioRecordingRepository.EnsureFolder()
                ' Watches only top-level .json files, the same files GetAll reads. The LastWrite
                ' and CreationTime filters add change events to the name events.
                _watcher = New IO.FileSystemWatcher(AudioRecordingRepository.RootFolder()) With {
                    .Filter = "*.json",
                    .IncludeSubdirectories = False,
                    .NotifyFilter = IO.NotifyFilters.FileName Or IO.NotifyFilters.LastWrite Or IO.NotifyFilters.CreationTime
                }
                AddHandler _watcher.Created, AddressOf OnAnyChange
                AddHandler _watcher.Changed, AddressOf OnAnyChange
                AddHandler _watcher.Deleted, AddressOf OnAnyChange
                AddHandler _watcher.Renamed, AddressOf OnRenamed
                _watcher.EnableRaisingEvents = True

                ' A Windows Forms timer ticks on the message loop of the thread that starts it. The
                ' file events come on pool threads, so every restart is posted to this thread, the
                ' first subscriber's.
                _debounce = New System.Windows.Forms.Timer() With {.Interval = 250}
                _debounceSync = SynchronizationContext.Current
                AddHandler _debounce.Tick, AddressOf OnDebounceTick
                _started = True
            Catch
                _started = False
            End Try
        End SyncLock
    End Sub

    Private Sub OnAnyChange(sender As Object, e As IO.FileSystemEventArgs)
        BumpDebounce()
    End Sub

    Private Sub OnRenamed(sender As Object, e As IO.RenamedEventArgs)
        BumpDebounce()
    End Sub

    Private Sub BumpDebounce()
        Dim sync = _debounceSync
        ' Without a captured context, the restart runs on the watcher's own thread.
        If sync Is Nothing Then RestartDebounce() Else sync.Post(Sub(state) RestartDebounce(), Nothing)
    End Sub

    Private Sub RestartDebounce()
        SyncLock _gate
            If _debounce Is Nothing Then Return
            Try
                ' Stop then Start restarts the 250 ms wait. A burst, such as the write and rename
                ' from one save, gives one notification 250 ms after the last event.
                _debounce.Stop()
                _debounce.Start()
            Catch
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stopping on the first tick fires the timer once per burst. Subscribers are called after the
    ''' lock is released.
    ''' </summary>
    Private Sub OnDebounceTick(sender As Object, e As EventArgs)
        SyncLock _gate
            Try
                _debounce.Stop()
            Catch
            End Try
        End SyncLock
        FireToSubscribers()
    End Sub

    ''' <summary>
    ''' Copying the list under the lock lets a handler subscribe or unsubscribe during the loop.
    ''' Handlers that have a context are posted and run later on that context. The others run inline
    ''' on this thread. In both cases a handler's exception is swallowed, so one failing subscriber
    ''' does not stop the rest.
    ''' </summary>
    Private Sub FireToSubscribers()
        Dim targets As List(Of (Handler As EventHandler, Sync As SynchronizationContext))
        SyncLock _gate
            targets = New List(Of (Handler As EventHandler, Sync As SynchronizationContext))(_subscribers)
        End SyncLock
        For Each t In targets
            Dim h = t.Handler
            Dim sc = t.Sync
            If sc IsNot Nothing Then
                sc.Post(Sub()
                            Try
                                h.Invoke(Nothing, EventArgs.Empty)
                            Catch
                            End Try
                        End Sub, Nothing)
            Else
                Try
                    h.Invoke(Nothing, EventArgs.Empty)
                Catch
                End Try
            End If
        Next
    End Sub
End Module
