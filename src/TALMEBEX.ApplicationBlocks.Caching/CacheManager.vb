' The project's own cache block (TALMEBEX.ApplicationBlocks.Caching): named caches that outlive the program.

''' <summary>
''' A named cache. Every change is written through to its isolated-storage backing store.
''' </summary>
Public Interface ICacheManager
    Sub Add(ByVal key As String, ByVal value As Object)
    Function Contains(ByVal key As String) As Boolean
    Function GetData(ByVal key As String) As Object
    Sub Remove(ByVal key As String)
    Sub Flush()
End Interface

''' <summary>
''' Hands out one cache manager per name, loading its items from isolated storage on first use.
''' A damaged store makes GetCacheManager throw until IsolatedStorageBackingStore(name).Flush().
''' </summary>
Public NotInheritable Class CacheFactory
    Private Shared ReadOnly _managers As New Dictionary(Of String, ICacheManager)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    Public Shared Function GetCacheManager(ByVal name As String) As ICacheManager
        SyncLock _managers
            Dim manager As ICacheManager = Nothing
            If Not _managers.TryGetValue(name, manager) Then
                manager = New CacheManager(name)
                _managers.Add(name, manager)
            End If
            Return manager
        End SyncLock
    End Function

    Private Class CacheManager
        Implements ICacheManager

        Private ReadOnly _store As IsolatedStorageBackingStore
        Private ReadOnly _items As Hashtable

        Public Sub New(ByVal name As String)
            _store = New IsolatedStorageBackingStore(name)
            _items = _store.Load()
        End Sub

        ''' <summary>
        ''' Stores the value under the key, replacing any value already there.
        ''' </summary>
        Public Sub Add(ByVal key As String, ByVal value As Object) Implements ICacheManager.Add
            SyncLock _items
                _items(key) = value
                _store.Save(_items)
            End SyncLock
        End Sub

        Public Function Contains(ByVal key As String) As Boolean Implements ICacheManager.Contains
            SyncLock _items
                Return _items.ContainsKey(key)
            End SyncLock
        End Function

        ''' <summary>
        ''' The value stored under the key, or Nothing.
        ''' </summary>
        Public Function GetData(ByVal key As String) As Object Implements ICacheManager.GetData
            SyncLock _items
                Return _items(key)
            End SyncLock
        End Function

        Public Sub Remove(ByVal key As String) Implements ICacheManager.Remove
            SyncLock _items
                _items.Remove(key)
                _store.Save(_items)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Removes every item, here and in the store.
        ''' </summary>
        Public Sub Flush() Implements ICacheManager.Flush
            SyncLock _items
                _items.Clear()
                _store.Flush()
            End SyncLock
        End Sub
    End Class
End Class
