' Turns a contact search grid's selection into distinct Contact objects, fetched lazily from the
' global cache as the caller enumerates.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports WellaBex.WinControls.Integration

Partial Friend Class TaskViewActionHelper

    Private Shared Iterator Function ToContacts(grid As SearchForm(Of Contact).SearchEmbeddableGrid) As IEnumerable(Of Contact)
        Dim processedGuids As New HashSet(Of Guid)

        For Each item As Object In grid.SelectedItems
            Dim contactRef = TryCast(item, IContactRefObject)
            If contactRef Is Nothing Then
                Continue For
            End If
            Dim key = contactRef.ContactId
            ' HashSet.Add returns False for an id already seen, so a contact selected twice is
            ' yielded only once.
            If Not processedGuids.Add(key) Then
                Continue For
            End If
            Dim contact = GlobalCache.Instance.FetchContact(contactRef)
            ' Selections the cache cannot resolve are dropped rather than yielded as Nothing.
            If contact Is Nothing Then
                Continue For
            End If
            Yield contact
        Next
    End Function

End Class
