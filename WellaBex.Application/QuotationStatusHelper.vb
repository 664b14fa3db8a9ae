Imports WellaBex.CommonData

''' <summary>
''' The quotation status lists: statuses of active, accepted, rejected, lost and other
''' quotations. Their names are unique across all five lists.
''' </summary>
Friend Module QuotationStatusHelper

    Public Function QuotationStatusTypes() As ObjectTypeID()
        Return New ObjectTypeID() {ObjectTypeID.QuotationStatusActive, ObjectTypeID.QuotationStatusAccepted,
                                   ObjectTypeID.QuotationStatusRejected, ObjectTypeID.QuotationStatusLost,
                                   ObjectTypeID.QuotationStatusOther}
    End Function

End Module
