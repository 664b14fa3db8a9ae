' Builds the extra grid columns offered for contact exports as a lazy sequence: note columns
' always come first, then address, phone and email columns only when
' `GlobalCache.Instance.CoordsSupported` is true. Because the function is an iterator, that flag
' is read only when enumeration gets past the note columns.
Imports WellaBex.Core
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Common
Partial Friend Class ContactsExtraFieldExporter
    Inherits ExtraFieldExporterBase

    Public Overrides Iterator Function ExtraFields() As IEnumerable(Of GridColumnData)
        For Each noteField As GridColumnData In GetNotesFields()
            Yield noteField
        Next

        If GlobalCache.Instance.CoordsSupported Then
            For Each addressField As GridColumnData In ExtraFieldsAddress(Coords.ContactAddressTypeID)
                Yield addressField
            Next

            ' Phone and email columns come from the same `ExtraFields` overload, told apart by
            ' their contact type ID and label.
            For Each phoneField As GridColumnData In ExtraFields(Coords.ContactPhoneTypeID, "Phone")
                Yield phoneField
            Next

            For Each emailField As GridColumnData In ExtraFields(Coords.ContactEmailTypeID, "Email")
                Yield emailField
            Next
        End If
    End Function

End Class
