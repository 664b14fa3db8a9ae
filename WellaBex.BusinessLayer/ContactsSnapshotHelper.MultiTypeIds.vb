Partial Public Class ContactsSnapshotHelper
  Inherits SnapshotHelperBase(Of ContactsSnapshotHelper)

#Region " Enumerators "

  ''' <summary>
  ''' Enumerates all the multitype ids (types and products).
  ''' </summary>
  Public ReadOnly Iterator Property MultiItemsTypeIds() As IEnumerable(Of Guid)
    Get
      ' Types always come before products, and the sequence holds exactly these two ids.
      Yield PROPID_MULTITYPE_TYPES
      Yield PROPID_MULTITYPE_PRODUCTS
    End Get
  End Property

#End Region

End Class
