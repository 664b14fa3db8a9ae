' Supplies no data: the data object and the non-augmented object are Nothing, filling succeeds
' without loading anything, and refresh requests never report objects to refresh.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class DashboardDataProvider
  : Inherits DataProvider

  Public Overrides ReadOnly Property DataObject As Object
    Get
      Return Nothing
    End Get
  End Property

  Protected Overrides Function FillCore(asyncHost As IAsyncOpHost,
                                        extendedConditions As ExtendedConditions) As Boolean
    Return True
  End Function

  Public Overrides Function GetNonAugmentedDataObject() As Object
    Return Nothing
  End Function

  Public Overrides Function RequestRefreshOfContentView(
    ids() As System.Guid, objectType As BusinessObjectType, updateMode As ObjectUpdateMode, ByRef obj As Object) As Object()

    Return Nothing
  End Function

End Class
