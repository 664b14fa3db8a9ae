' Overrides the base list of object type ids to yield exactly two fixed ids,
' PROPID_MULTITYPE_TYPES first.
Partial Public Class AccountsSnapshotHelper
    Inherits SnapshotHelperBase(Of AccountsSnapshotHelper)

    Public Overrides Iterator Function GetObjectTypes() As IEnumerable(Of Guid)
        Yield PROPID_MULTITYPE_TYPES
        Yield PROPID_MULTITYPE_PRODUCTS
    End Function

End Class
