Imports WellaBex.DataLayer

''' <summary>
''' The state a quotation keeps besides its columns: audit dates, names read with the row, the
''' coordinate overrides and the legacy line items.
''' </summary>
Partial Public NotInheritable Class Quotation

  Private _creationDate As DateTime = DateTime.Now
  Private _lastEdit As DateTime = DateTime.Now
  ''' <summary>
  ''' The scope stamp of the last save that wrote the header, lines and detail values.
  ''' </summary>
  Private _detailStamp As DateTime
  ''' <summary>
  ''' Names read with a list row; Nothing until read, so the getters fall back to the lookups.
  ''' </summary>
  Private _accountName As String
  Private _contactFullName As String
  ''' <summary>
  ''' E-mail, phone and fax that override the contact's for this quotation.
  ''' </summary>
  Private _coord As TDocumentCoord
  ''' <summary>
  ''' Set when the legacy line items were brought back; they are then not written again.
  ''' </summary>
  Private _legacyItemsRestored As Boolean

  ''' <summary>
  ''' The legacy line items (QuotationItems table): none for a new quotation, else those stored.
  ''' </summary>
  Private Sub FetchLegacyItems()
    If Me.IsNew Then
      _legacyItems = QuotationItems.NewQuotationItems()
    Else
      Using dr As New SafeExclusiveDataReader(TQuotationItems.SelectAllByQuotationId(Me.QuotationID))
        _legacyItems = QuotationItems.GetQuotationItems(dr)
      End Using
    End If
  End Sub

End Class
