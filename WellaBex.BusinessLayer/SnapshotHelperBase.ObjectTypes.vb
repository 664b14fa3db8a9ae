' Base snapshot helper whose GetObjectTypes yields an empty sequence unless a derived class
' overrides it.
Imports Microsoft.Synchronization

Partial Public MustInherit Class SnapshotHelperBase(Of T As SnapshotHelperBase(Of T))
    Implements IDisposable, ILongRunningStatus, ISnapshotHelperBase

    Public Overridable Iterator Function GetObjectTypes() As IEnumerable(Of Guid)
    End Function

End Class
