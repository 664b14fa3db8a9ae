''' <summary>
''' A list that several threads may add to, remove from and copy at the same time. ToArray gives
''' a snapshot that stays valid while others change the list.
''' </summary>
Public Class ConcurrentSimpleList(Of T)

    Private ReadOnly _items As New List(Of T)
    Private ReadOnly _sync As New Object()

    Public Sub Add(ByVal item As T)
        SyncLock _sync
            _items.Add(item)
        End SyncLock
    End Sub

    Public Function Remove(ByVal item As T) As Boolean
        SyncLock _sync
            Return _items.Remove(item)
        End SyncLock
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            SyncLock _sync
                Return _items.Count
            End SyncLock
        End Get
    End Property

    Public Function ToArray() As T()
        SyncLock _sync
            Return _items.ToArray()
        End SyncLock
    End Function

End Class
