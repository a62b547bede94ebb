' Stand-in store of the backend API: the seed data, kept in memory while the program runs.
Public Module Store
    ''' <summary>The whole store; route groups read and change their own collections, under Gate.</summary>
    Public Data As JObject
    Public ReadOnly Gate As New Object()
    Private _nextId As Integer = 1000

    ''' <summary>Reads seed.json beside the program into the store.</summary>
    Public Sub Load(folder As String)
        Data = JObject.Parse(File.ReadAllText(Path.Combine(folder, "seed.json")))
    End Sub

    ''' <summary>The collection of that name, created empty when the seed has none.</summary>
    Public Function Collection(name As String) As JArray
        SyncLock Gate
            If TypeOf Data(name) IsNot JArray Then Data(name) = New JArray()
            Return DirectCast(Data(name), JArray)
        End SyncLock
    End Function

    Public Function NextId() As Integer
        Return Threading.Interlocked.Increment(_nextId)
    End Function
End Module
