Imports WellaBex.DataLayer
Imports WellaBex.CommonData

''' <summary>
''' Serializable so instances can cross the CSLA data portal.
''' </summary>
Partial Public Class Item
    Inherits CslaBusinessBase(Of Item)
    Implements IRefreshableObject
    Implements IHasAuditInfo

End Class
