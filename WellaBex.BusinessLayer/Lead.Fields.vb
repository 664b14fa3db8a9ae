''' <summary>
''' The stamp of the last save and the loading of the detail values of a lead.
''' </summary>
Partial Public Class Lead

    ''' <summary>
    ''' The scope stamp of the last save that wrote the lead and its detail values.
    ''' </summary>
    Private _detailStamp As Date

    ''' <summary>
    ''' A copy source shares its detail collection; otherwise the details are read (or, for a new
    ''' lead, built blank).
    ''' </summary>
    Private Sub FetchDetailDatas(ByVal copyFrom As Lead)
        If copyFrom IsNot Nothing Then
            _detailDatas = copyFrom._detailDatas
        Else
            FetchDetailDatasFromDb(Me.IsNew)
        End If
    End Sub

End Class
