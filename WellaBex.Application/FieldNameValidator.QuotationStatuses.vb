' Yields the five quotation-status object type IDs in a fixed order, one per status, for callers
' that iterate every quotation status.
Imports WellaBex.CommonData

Partial Public Class FieldNameValidator
    Inherits System.ComponentModel.Component

    Public Iterator Function GetEnumerator() As IEnumerable(Of ObjectTypeID)
        Yield ObjectTypeID.QuotationStatusAccepted
        Yield ObjectTypeID.QuotationStatusActive
        Yield ObjectTypeID.QuotationStatusLost
        Yield ObjectTypeID.QuotationStatusOther
        Yield ObjectTypeID.QuotationStatusRejected
    End Function

End Class
