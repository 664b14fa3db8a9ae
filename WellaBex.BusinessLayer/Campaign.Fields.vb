Imports WellaBex.DataLayer

''' <summary>
''' The state a campaign keeps besides its child lists: its row, audit dates and the owner looked
''' up on first use.
''' </summary>
Partial Public NotInheritable Class Campaign

  Private _innerObj As New TCampaigns
  Private _creationDate As DateTime
  Private _lastEditDate As DateTime
  ''' <summary>
  ''' The scope stamp of the last save that wrote the campaign and its detail values.
  ''' </summary>
  Private _detailStamp As DateTime
  Private _ownerUserInfo As UserInfo

  ''' <summary>
  ''' A copy source shares its detail collection; otherwise the details are read (or, for a new
  ''' campaign, built blank).
  ''' </summary>
  Private Sub FetchDetailDatas(ByVal copyFrom As Campaign)
    If copyFrom IsNot Nothing Then
      _detailDatas = copyFrom._detailDatas
    Else
      FetchDetailDatasFromDb(Me.IsNew)
    End If
  End Sub

End Class
