Partial Public Class CslaBusinessIndexedCollection(Of T As CslaBusinessIndexedCollection(Of T, C), C As {Class, Csla.Core.IEditableBusinessObject, IHasId, IRefreshableObject, IClaritySaveable})

    ''' <summary>
    ''' Loads the detail (custom field) values of every object of the list now, after the rows were
    ''' read, so the grids find them loaded. Objects whose details are loaded already are skipped
    ''' by their own DetailDatas. expectAnyFilter (the list holds the rows of a filter) loads them the
    ''' same way.
    ''' </summary>
    Protected Sub FetchDetails(Optional ByVal expectAnyFilter As Boolean = False)
        For Each item As C In Me
            Dim bo As IBusinessObject = TryCast(item, IBusinessObject)
            If bo IsNot Nothing Then
                Dim details As IEnumerable = bo.GetDetails()
            End If
        Next
    End Sub

End Class
