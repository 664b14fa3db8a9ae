' Group editing for sales: it decides which sales can be edited, opens a sales form filled from a
' temporary sale, and copies the fields the user set onto every selected sale. ResetTempProperties
' marks each temporary-sale field that differs from a given existing sale as "no change", using
' Guid.Empty, empty strings, Date.MinValue, -1 or NO_USER_CHANGE. CompleteGroupEdit treats those
' markers as "leave alone" and copies every other value across, then saves all sales inside one
' connection batch.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.DataManagement

Friend Class SalesListHelper
  Inherits ActionHelperBase(Of Sale)

  ''' <summary>
  ''' A sale is editable only when the current settings report read-write ownership of it.
  ''' </summary>
  Protected Overrides Function CanEdit(ByVal value As Sale) _
  As Boolean
    Return Settings.IsOwner(value, OwnershipMode.[ReadWrite])
  End Function

  Protected Overrides Function CompleteGroupEdit( _
  ByVal editList() As Sale, ByVal tempSale As Sale, _
  ByVal defaultObj As Sale) As Boolean
    ' The form opens in AddNew mode bound to tempSale, so the user edits the shared values rather
    ' than any real sale.
    Using frm As New SalesDataForm(DataFormMode.AddNew)
      frm.Size = My.Settings.QuoteFormSize
      frm.Text = "Sales Group Edit"
      frm.uipBottom.Closed = True
      frm.IsGroupEdit = True
      frm.Height = 450
      frm.DataSource = tempSale
      frm.IsGroupEdit = True

      ' The shipping and tax controls take nullable values, so tempSale's -1 markers must be
      ' loaded into them explicitly before the dialog opens.
      frm.SaleDataControl1.ShippingAndHandlingValue = _
        tempSale.ShipmentAndHandling
      frm.SaleDataControl1.TaxRateValue = _
        CDec(tempSale.TaxRate)

      'BEGIN GROUP EDIT
      Dim accountChange As Boolean = tempSale.AccountId <> Guid.Empty
      Dim contactChange As Boolean = tempSale.ContactId <> Guid.Empty
      Dim termChange As Boolean = tempSale.TermId <> Guid.Empty
      Dim stageChange As Boolean = tempSale.StatusID <> Guid.Empty
      Dim descChange As Boolean = Not String.IsNullOrEmpty(tempSale.Description)
      Dim statusChange As Boolean = Not String.IsNullOrEmpty(tempSale.Status)
      Dim orderNumberChange As Boolean = Not String.IsNullOrEmpty(tempSale.OrderNumber)
      Dim orderDateChange As Boolean = BizUtils.IsValidCrmDate(tempSale.OrderDate)
      Dim btAddress1Change As Boolean = Not String.IsNullOrEmpty(tempSale.BtAddress1)
      Dim btAddress2Change As Boolean = Not String.IsNullOrEmpty(tempSale.BtAddress2)
      Dim btCityChange As Boolean = Not String.IsNullOrEmpty(tempSale.BtCity)
      Dim btStateChange As Boolean = Not String.IsNullOrEmpty(tempSale.BtState)
      Dim btZipChange As Boolean = Not String.IsNullOrEmpty(tempSale.BtZip)
      Dim btCountryChange As Boolean = Not tempSale.BtCountryInfo.IsEmpty
      Dim noteChange As Boolean = Not String.IsNullOrEmpty(tempSale.Note)
      ' The NO_USER_CHANGE id does not count as a rep change even though it is not Guid.Empty.
      Dim repChange As Boolean = (tempSale.SaleRepID <> Guid.Empty AndAlso _
         tempSale.SaleRepID <> UserInfo.NO_USER_CHANGE.UserId)
      Dim campaignChange As Boolean = tempSale.CampaignId <> Guid.Empty
      Dim leadSourceChange As Boolean = tempSale.LeadSourceId <> Guid.Empty

      ' Cancelling returns False before any sale is changed or saved.
      Dim dr As DialogResult = frm.ShowDialog(ParentForm)
      If dr <> DialogResult.OK Then Return False

      Call ActionHelper.ShowWait("Please wait...", ParentForm)

      ' An emptied shipping or tax box becomes -1, which the loop reads as "do not change". A
      ' value of 0 is applied.
      Dim shippingValue As Decimal = _
          frm.SaleDataControl1.ShippingAndHandlingValue.GetValueOrDefault(Decimal.MinusOne)
      Dim TaxRateValue As Decimal = _
          frm.SaleDataControl1.TaxRateValue.GetValueOrDefault(Decimal.MinusOne)

      ' All saves are collected in one batch, which is closed when this Using block ends.
      Using batch As IDisposable = _
               ConnectionManager.Instance.BatchAccumulator.MarkStartBatch(False)

        For Each quote As Sale In editList
          If tempSale.AccountId <> Guid.Empty OrElse accountChange Then
            quote.AccountId = tempSale.AccountId
          End If
          If tempSale.ContactId <> Guid.Empty OrElse contactChange Then
            quote.ContactId = tempSale.ContactId
          End If

          ' Fields other than account and contact are applied only to sales that have a contact
          ' once the contact step above has run.
          If quote.ContactId <> Guid.Empty Then
            If tempSale.TermId <> Guid.Empty OrElse termChange Then
              quote.TermId = tempSale.TermId
            End If

            If tempSale.StatusID <> Guid.Empty OrElse stageChange Then
              quote.StatusID = tempSale.StatusID
            End If

            ' The order date is copied only when tempSale holds a valid CRM date.
            If BizUtils.IsValidCrmDate(tempSale.OrderDate) Then
              quote.OrderDate = tempSale.OrderDate
            End If

            If Not String.IsNullOrEmpty(tempSale.Description) _
            OrElse descChange Then : quote.Description = tempSale.Description
            End If

            If Not String.IsNullOrEmpty(tempSale.Status) _
            OrElse statusChange Then : quote.Status = tempSale.Status
            End If

            If Not String.IsNullOrEmpty(tempSale.BtAddress1) _
            OrElse btAddress1Change Then : quote.BtAddress1 = tempSale.BtAddress1
            End If

            If Not String.IsNullOrEmpty(tempSale.BtAddress2) _
            OrElse btAddress2Change Then : quote.BtAddress2 = tempSale.BtAddress2
            End If

            If Not String.IsNullOrEmpty(tempSale.BtCity) _
            OrElse btCityChange Then : quote.BtCity = tempSale.BtCity
            End If

            If Not String.IsNullOrEmpty(tempSale.BtState) _
            OrElse btStateChange Then : quote.BtState = tempSale.BtState
            End If

            If Not String.IsNullOrEmpty(tempSale.BtZip) _
            OrElse btZipChange Then : quote.BtZip = tempSale.BtZip
            End If

            If Not tempSale.BtCountryInfo.IsEmpty _
            OrElse btCountryChange Then : quote.BtCountryInfo = tempSale.BtCountryInfo
            End If

            If Not String.IsNullOrEmpty(tempSale.Note) _
            OrElse noteChange Then : quote.Note = tempSale.Note
            End If

            ' Even when the rep flag is set, the NO_USER_CHANGE marker is never written onto a
            ' sale.
            If tempSale.SaleRepID <> Guid.Empty OrElse repChange Then
              If tempSale.SaleRepID <> UserInfo.NO_USER_CHANGE.UserId Then
                quote.SaleRepID = tempSale.SaleRepID
              End If
            End If

            If tempSale.CampaignId <> Guid.Empty OrElse campaignChange Then
              quote.CampaignId = tempSale.CampaignId
            End If

            If tempSale.LeadSourceId <> Guid.Empty OrElse leadSourceChange Then
              quote.LeadSourceId = tempSale.LeadSourceId
            End If

            If shippingValue >= 0D Then
              quote.ShipmentAndHandling = shippingValue
            End If
            If TaxRateValue >= 0D Then
              ' Tax rate is stored as Single, so the Decimal from the control is narrowed here.
              quote.TaxRate = CSng(TaxRateValue)
            End If
          End If

          ' Detail rows are merged for every sale, including sales that skipped the field updates
          ' because they had no contact.
          ImportAfterGroupEdit(quote.DetailDatas, tempSale.DetailDatas, _
                defaultObj.DetailDatas)

          ' Each sale is finalized and then saved within the open batch.
          quote.SolidifyUpdate(True)
          quote.SaveObject()
        Next
      End Using 'CLOSE update batch
    End Using
    Return True
  End Function

  Protected Overrides Function CreateNew() As Sale
    Return Sale.NewSale()
  End Function

  ''' <summary>
  ''' A sale's order number serves as its display name.
  ''' </summary>
  Protected Overrides Function GetName(ByVal value As Sale) As String
    Return value.OrderNumber
  End Function

  Protected Overrides Function Refetch(ByVal obj As Sale) As Sale
    ' A fresh copy is fetched through the global cache.
    Return GlobalCache.Instance.Refetch(obj, False)
  End Function

  ''' <summary>
  ''' For each field where existSale differs from tempSale, tempSale's value is replaced with that
  ''' field's "no change" marker. If this is called once for each selected sale, only values common
  ''' to all of them survive. For example, with account ids A, A and B, the third call clears
  ''' AccountId to Guid.Empty.
  ''' </summary>
  Protected Overrides Function ResetTempProperties( _
  ByVal tempSale As Sale, ByVal existSale As Sale) As Boolean
    If existSale.AccountId <> tempSale.AccountId Then
      tempSale.AccountId = Guid.Empty
    End If
    If existSale.ContactId <> tempSale.ContactId Then
      tempSale.ContactId = Guid.Empty
    End If
    If existSale.TermId <> tempSale.TermId Then
      tempSale.TermId = Guid.Empty
    End If
    If existSale.StatusID <> tempSale.StatusID Then
      tempSale.StatusID = Guid.Empty
    End If
    If existSale.Description <> tempSale.Description Then
      tempSale.Description = ""
    End If
    If existSale.Status <> tempSale.Status Then
      tempSale.Status = ""
    End If
    If existSale.OrderDate <> tempSale.OrderDate Then
      tempSale.OrderDate = Date.MinValue
    End If
    If existSale.OrderNumber <> tempSale.OrderNumber Then
      tempSale.OrderNumber = ""
    End If
    If existSale.DiscountRate <> tempSale.DiscountRate Then
      ' -1 marks rates and shipping as unset, since real values are zero or above and
      ' CompleteGroupEdit applies only values of 0 or more.
      tempSale.DiscountRate = -1F 'Default
    End If
    If existSale.TaxRate <> tempSale.TaxRate Then
      tempSale.TaxRate = -1F 'Default
    End If
    If existSale.ShipmentAndHandling <> _
    tempSale.ShipmentAndHandling Then
      tempSale.ShipmentAndHandling = -1D 'Default
    End If
    If existSale.BtAddress1 <> tempSale.BtAddress1 Then
      tempSale.BtAddress1 = ""
    End If
    If existSale.BtAddress2 <> tempSale.BtAddress2 Then
      tempSale.BtAddress2 = ""
    End If
    If existSale.BtCity <> tempSale.BtCity Then
      tempSale.BtCity = ""
    End If
    If existSale.BtState <> tempSale.BtState Then
      tempSale.BtState = ""
    End If
    If existSale.BtZip <> tempSale.BtZip Then
      tempSale.BtZip = ""
    End If
    If existSale.BtCountryInfo <> tempSale.BtCountryInfo Then
      tempSale.BtCountryInfo = CountryInfo.Empty
    End If
    If existSale.SaleRepID <> tempSale.SaleRepID Then
      ' The sales rep uses the NO_USER_CHANGE id as its marker rather than Guid.Empty.
      tempSale.SaleRepID = UserInfo.NO_USER_CHANGE.UserId
    End If
    If existSale.Note <> tempSale.Note Then
      tempSale.Note = ""
    End If
    If existSale.CampaignId <> tempSale.CampaignId Then
      tempSale.CampaignId = Guid.Empty
    End If
    If existSale.LeadSourceId <> tempSale.LeadSourceId Then
      tempSale.LeadSourceId = Guid.Empty
    End If
    Return True
  End Function
End Class
