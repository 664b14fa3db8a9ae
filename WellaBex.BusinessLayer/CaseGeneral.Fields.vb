Imports WellaBex.DataLayer

''' <summary>
''' The state a case keeps besides its lookups and child lists: its row and audit stamps.
''' </summary>
Partial Public NotInheritable Class CaseGeneral

    Private _innerObj As New TCases
    Private _lastEditDate As DateTime
    ''' <summary>
    ''' The scope stamp of the last save that wrote the case and its detail values.
    ''' </summary>
    Private _detailStamp As DateTime

    ''' <summary>
    ''' A copy source shares its detail collection; otherwise the details are read (or, for a new
    ''' case, built blank).
    ''' </summary>
    Private Sub FetchDetailDatas(ByVal copyFrom As CaseGeneral)
        If copyFrom IsNot Nothing Then
            _detailDatas = copyFrom._detailDatas
        Else
            FetchDetailDatasFromDb(Me.IsNew)
        End If
    End Sub

End Class
