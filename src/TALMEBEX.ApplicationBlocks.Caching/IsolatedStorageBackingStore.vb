' The project's own cache block (TALMEBEX.ApplicationBlocks.Caching): the backing store of a named cache.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Keeps one named cache as a file ("name.cache") in the user+assembly isolated storage: the items
''' are a Hashtable written with BinaryFormatter, so every stored value must be serializable.
''' </summary>
Public Class IsolatedStorageBackingStore
    Private ReadOnly _fileName As String

    Public Sub New(ByVal name As String)
        _fileName = name & ".cache"
    End Sub

    Private Shared Function GetStore() As IsolatedStorageFile
        Return IsolatedStorageFile.GetUserStoreForAssembly()
    End Function

    ''' <summary>
    ''' The stored items, or an empty table when nothing is stored. A damaged file throws.
    ''' </summary>
    Public Function Load() As Hashtable
        Using store As IsolatedStorageFile = GetStore()
            If Not store.FileExists(_fileName) Then Return New Hashtable()
            Using stream As New IsolatedStorageFileStream(_fileName, FileMode.Open, FileAccess.Read, store)
                Return CType(New BinaryFormatter().Deserialize(stream), Hashtable)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Replaces the stored file with the given items.
    ''' </summary>
    Public Sub Save(ByVal items As Hashtable)
        Using store As IsolatedStorageFile = GetStore()
            Using stream As New IsolatedStorageFileStream(_fileName, FileMode.Create, FileAccess.Write, store)
                Dim formatter As New BinaryFormatter()
                formatter.Serialize(stream, items)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the stored file, so the cache starts empty (also the way out of a damaged store).
    ''' </summary>
    Public Sub Flush()
        Using store As IsolatedStorageFile = GetStore()
            If store.FileExists(_fileName) Then store.DeleteFile(_fileName)
        End Using
    End Sub
End Class
