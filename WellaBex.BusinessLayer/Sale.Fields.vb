Imports WellaBex.DataLayer
Imports WellaBex.CommonData

''' <summary>
''' The state a sale keeps: its order row, the objects it refers to (looked up on first use) and
''' its child lists.
''' </summary>
Partial Public NotInheritable Class Sale

#Region " Row "

    Private _innerObj As TOrders
    Private _creationDate As Date
    Private _lastEditDate As Date
    Private _isLoading As Boolean
    ''' <summary>
    ''' The scope stamp of the last save that wrote the header, detail values and lines.
    ''' </summary>
    Private _detailStamp As Date

#End Region

#Region " Referenced objects and child lists "

    Private _account As AccountInfo
    Private _contact As ContactInfo
    Private _detailDatas As ObjectDetailDatas
    Private _items As DocumentItems

#End Region

    ''' <summary>
    ''' A copy source shares its detail collection; otherwise the details are read (or, for a new
    ''' sale, built blank).
    ''' </summary>
    Private Sub FetchDetailDatas(ByVal copyFrom As Sale)
        If copyFrom IsNot Nothing Then
            _detailDatas = copyFrom._detailDatas
        Else
            FetchDetailDatasFromDb(Me.IsNew)
        End If
    End Sub

End Class
