' Represents a sales quotation as a CSLA business object: header fields, billing and shipping
' addresses, account, contact, lead and campaign references, line items, custom detail fields and
' attachments. Related data (items, legacy items, detail fields, attachments, account and contact
' info) loads lazily on first access and is cached in fields that ID setters clear. Cost, Tax and
' SubTotal are cached with -1 meaning "not known"; UpdateCalculatedFields recomputes them from the
' lines. Loading runs DataPortal_Fetch into FetchObject. Saving runs SolidifyUpdate, then
' FillParameters into a TQuotations row, then UpdateChildren to write details, items, coordinates
' and batch notifications.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports CslaValidation = Csla.Validation

Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.IntegrationServices
Imports WellaBex.DAL
Imports WellaBex.LocalDb
Imports WellaBex.GCF

<Serializable()> _
<ObjectType(KnownObjectType.Quotation)> _
Partial Public NotInheritable Class Quotation
  Inherits ClarityObjectCsla(Of Quotation)
  Implements IDetailData, IQuotation, IDocumentObject, IHasContactName, IHasOwner, IInitializableWithAccountAndContact, IAccountRefObject, IContactRefObject, ILeadRefObject

  ''' <summary>
  ''' Links the quotation to a lead, or clears the link when lead is Nothing. The lead's source is
  ''' copied only when the lead has a non-empty source and either this quotation has no source yet
  ''' or the lead ID is non-empty. Example: a lead with an empty LeadID on a quotation that already
  ''' has a source leaves that source in place. A "LeadID" change is raised even when the ID did not
  ''' change.
  ''' </summary>
  Public Sub SetLead(ByVal lead As ILeadRefObject) Implements ILeadRefObject.SetLead
    If lead Is Nothing Then
      _leadID = Guid.Empty
    Else
      _leadID = lead.LeadID
      If Me.LeadSourceID = Guid.Empty OrElse lead.LeadID <> Guid.Empty Then
        If lead.LeadSourceID <> Guid.Empty Then Me.LeadSourceID = lead.LeadSourceID
      End If
    End If
    PropertyHasChanged("LeadID")
  End Sub

  ''' <summary>
  ''' Private alias so ILeadSubObject.LeadID resolves to the public LeadID value.
  ''' </summary>
  Private ReadOnly Property LeadID1() As Guid Implements ILeadSubObject.LeadID
    Get
      Return Me.LeadID
    End Get
  End Property

  Public Overrides ReadOnly Property FieldDescriptors As System.Collections.Generic.IEnumerable(Of WellaBex.CommonData.IDescriptorInfo)
    Get
      ' Field descriptors come from the cached detail-field definition list, not from this
      ' instance's loaded detail rows.
      Return GlobalCache.Instance.GetQuotationDetailFieldList(False).Cast(Of IDescriptorInfo)()
    End Get
  End Property


  ''' <summary>
  ''' With forceLoad, DetailDatas is read, which loads the details on first use. Without it, only
  ''' details already in memory are returned, so an untouched quotation yields an empty list and
  ''' causes no database read.
  ''' </summary>
  Protected Overrides Function GetExtendedFields(ByVal forceLoad As Boolean) As IEnumerable(Of IExtendedField)
    Dim result As Generic.List(Of IExtendedField) = New Generic.List(Of IExtendedField)
    If forceLoad Then
      result.AddRange(Me.DetailDatas)
    Else
      If _detailDatas IsNot Nothing Then result.AddRange(_detailDatas)
    End If
    Return result
  End Function


  Protected Overrides Sub CloneDetailsFrom(ByVal source As Quotation)
    Dim ftList As QuotationDetailFieldList = GlobalCache.Instance.GetQuotationDetailFieldList(False)
    ' Builds one blank detail row per current field definition, keyed to this quotation's ID, so
    ' the clone has the full field set even where the source lacks values.
    Dim dList = (From ft In ftList Select New QuotationDetailData(Me.QuotationID, ft.DetailFieldId, ft.Name, _
                                    ft.DataType, ft.DataFormat, ft.DropDownValues, ft.SortOrder, ft.Enabled)).ToArray
    ' Only non-empty source values whose FieldId matches a current definition are copied. Values
    ' for fields no longer defined are dropped.
    For Each srcDetail In source.DetailDatas
      Dim sval = srcDetail.Value
      If sval.HasNonEmptyValue Then
        Dim detail = (From d In dList Where d.FieldId = srcDetail.FieldId).FirstOrDefault
        If detail IsNot Nothing Then
          detail.Value = srcDetail.Value
        End If
      End If
    Next
    ' The new rows replace any detail collection this instance held.
    _detailDatas = New QuotationDetailDatas(dList)

    ' Each source line becomes a new item owned by this quotation. UpdateFrom receives Me so the
    ' copy points at the new document rather than the source.
    For Each srcDoc As DocumentItem In source.Items
      Dim docItem As DocumentItem = Me.Items.AddNew
      docItem.UpdateFrom(srcDoc, Me)
    Next
    ' Recalculates Tax, SubTotal, Total and Cost from the copied lines and raises their change
    ' notices.
    Me.UpdateCalculations()
  End Sub

  ''' <summary>
  ''' Runs before insert and update. The lead ID is resolved through the cache, and totals are
  ''' recomputed so the stored SubTotal, Tax and Cost match the lines. All items share one
  ''' UpdateScope stamp, which is kept in _detailStamp. Detail rows are stamped only on a deep
  ''' update.
  ''' </summary>
  Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
    MyBase.DoSolidifyUpdate(deep)
    GlobalCache.Instance.EnsureLeadID(Me)
    Me.UpdateCalculations()
    Dim us As New UpdateScope
    Me.Items.SetUpdated(us)
    _detailStamp = us.Stamp

    If deep Then
      For Each detail In Me.DetailDatas
        detail.SetUpdated(us)
      Next
    End If
  End Sub


#Region " IDocumentOBject Interfases "
  ''' <summary>
  ''' The document date is the quote date with its time removed.
  ''' </summary>
  Public ReadOnly Property DocumentDate As Date Implements IHasDocumentNumber.DocumentDate
    Get
      Return Me.QuoteDate
    End Get
  End Property

  Public ReadOnly Property LeadSourceName As String
    Get
      ' Resolved through the cache on every read; the LeadSourceID setter raises this name's
      ' change notice so bound displays refresh.
      Return GlobalCache.Instance.GetLeadSourceName(Me)
    End Get
  End Property
  Private _leadID As Guid
  Public Property LeadID As Guid
    Get
      Return _leadID
    End Get
    Set(ByVal value As Guid)
      ' Unlike SetLead, this setter raises a notice only on a real change and leaves LeadSourceID
      ' untouched.
      If (_leadID <> value) Then
        _leadID = value
        PropertyHasChanged("LeadID")
      End If
    End Set
  End Property

  Private _leadSourceID As System.Guid

  Public Property LeadSourceID As System.Guid Implements IOpportunityTask.LeadSourceID, IHasLeadSource.LeadSourceID
    Get
      Return _leadSourceID
    End Get
    Set(ByVal value As System.Guid)
      If _leadSourceID <> value Then
        _leadSourceID = value
        ' LeadSourceName is derived from this ID, so both notices are raised together.
        PropertyHasChanged("LeadSourceID")
        PropertyHasChanged("LeadSourceName")
      End If
    End Set
  End Property

  Private _formID As System.Guid
  Public Property FormID As System.Guid
    Get
      Return _formID
    End Get
    Set(ByVal value As System.Guid)
      If _formID <> value Then
        _formID = value
        PropertyHasChanged("FormID")
      End If
    End Set
  End Property

  Private _campaignId As Guid
  Public Property CampaignId As Guid
    Get
      Return _campaignId
    End Get
    Set(ByVal value As Guid)
      If _campaignId <> value Then
        _campaignId = value
        PropertyHasChanged("CampaignId")
        ' CampaignName is looked up from CampaignId, so it is announced as changed too.
        PropertyHasChanged("CampaignName")
      End If
    End Set
  End Property


  Public ReadOnly Property CampaignName As String
    Get
      Return GlobalCache.Instance.GetCampaignList.GetName(Me.CampaignId)
    End Get
  End Property

  Public ReadOnly Property AccountOwner As Guid
    Get
      ' EnsureAccount reloads the account info when the cached one belongs to another ID. Without
      ' an account, the owner is Guid.Empty.
      EnsureAccount()
      If _account IsNot Nothing Then Return _account.OwnerId
      Return Guid.Empty
    End Get
  End Property

  Public ReadOnly Property AccountOwnerName As String
    Get
      ' Uses ContactOwnerID, so the name follows the fallback chain: explicit owner, then contact
      ' owner, then account owner. Returns an empty string when that user is not in the user
      ' cache.
      Dim uid As Guid = Me.ContactOwnerID
      Dim uinfo As UserInfo = UserInfo.GetUserInfoFromCache(uid)
      If uinfo Is Nothing Then Return String.Empty
      Return uinfo.FullName
    End Get
  End Property

  Private _attachments As ObjectAttachments
  Public ReadOnly Property Attachments As ObjectAttachments
    Get
      ' Attachments are created and read from the database only on first access and only when the
      ' feature is supported. Otherwise this returns Nothing on every read, which
      ' AttachmentsHasData handles.
      If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
        _attachments = New ObjectAttachments(Me.QuotationID, ObjectTypeID.QuotationID)
        _attachments.FetchFromDatabase()
      End If
      Return _attachments
    End Get
  End Property

  Public Function AttachmentsHasData() As Boolean
    Return Me.Attachments IsNot Nothing AndAlso Me.Attachments.Any
  End Function

#End Region

  Protected Overrides Function EnumChildEditableObjects() As System.Collections.Generic.IEnumerable(Of System.ComponentModel.IEditableObject)
    ' Reading DetailDatas and Items here forces both to load. Legacy items are included only if
    ' something already loaded them.
    Dim result As List(Of IEditableObject) = New List(Of IEditableObject)
    result.AddRange(Me.DetailDatas.OfType(Of IEditableObject))
    result.Add(Me.Items)
    If _legacyItems IsNot Nothing Then result.Add(_legacyItems)
    Return result
  End Function

  Protected Overrides Function CoreConvert() As Quotation
    ' The quotation is its own converted form, so no copy is made.
    Return Me
  End Function

  ' Set non-false default values

#Region " Properties "

  ''' <summary>
  ''' NotUndoable keeps a CSLA undo from rolling back the identity. Each new instance starts with
  ''' its own fresh Guid.
  ''' </summary>
  <NotUndoable()> Private _quotationId As Guid = Guid.NewGuid
  Private _description As String = String.Empty
  Private _quoteNumber As String = String.Empty
  ''' <summary>
  ''' New quotations start with status "Active", which also satisfies the StringRequired rule on
  ''' Status.
  ''' </summary>
  Private _status As String = "Active"
  Private _termId As Guid = Guid.Empty
  ''' <summary>
  ''' Both dates default to the current moment; their getters strip the time part.
  ''' </summary>
  Private _quoteDate As DateTime = DateTime.Now
  Private _expDate As DateTime = DateTime.Now
  Private _sh As Decimal = 0
  Private _rate As Single = 0


  Private _accountId As Guid = Guid.Empty
  Private _contactId As Guid = Guid.Empty

  Private _btAddress1 As String = String.Empty
  Private _btAddress2 As String = String.Empty
  Private _btCity As String = String.Empty
  Private _btState As String = String.Empty
  Private _btZip As String = String.Empty
  Private _stAddress1 As String = String.Empty
  Private _stAddress2 As String = String.Empty
  Private _stCity As String = String.Empty
  Private _stState As String = String.Empty
  Private _stZip As String = String.Empty
  Private _note As String = String.Empty

  ''' <summary>
  ''' These caches are excluded from serialization, so after the object crosses a boundary they are
  ''' Nothing. They are rebuilt lazily: account and contact from the cache, detail rows from the
  ''' database. _items is not excluded and travels with the object.
  ''' </summary>
  <NonSerialized()> Private _account As AccountInfo = Nothing
  <NonSerialized()> Private _contact As ContactInfo = Nothing
  <NonSerialized()> Private _term As Term = Nothing
  <NonSerialized()> Private _detailDatas As QuotationDetailDatas = Nothing
  <NonSerialized()> Private _legacyItems As QuotationItems = Nothing

  Private _stCountry As String = "" 'ShipTo Country code ( Can be null )
  Private _btCountry As String = "" 'BillTo Country code ( Can be null )
  Private _btCountryName As String = ""
  Private _stCountryName As String = ""

  ''' <summary>
  ''' -1 marks a total as not yet computed. UpdateCalculatedFields recomputes any negative value,
  ''' and FetchObject replaces it with a stored non-null value when the cost columns are supported.
  ''' </summary>
  Private _cost As Decimal = -1
  Private _tax As Decimal = -1
  Private _subTotal As Decimal = -1
  Private _items As DocumentItems = Nothing

#End Region

  '' lastEdit & isNew cannot be set from outside Clarity
  Friend Sub New(ByVal data As String)
    ' Builds a child instance already marked old, with the given text as description. _isLoading
    ' stays True for this instance and is exposed through IsLoading.
    _isLoading = True
    _description = data
    Me.MarkAsChild()
    Me.MarkOld(True)
  End Sub
  <NonSerialized()> Private _isLoading As Boolean

  Public Overrides Property LastEdit As DateTime Implements IContainsAuditInfo.LastEdit
    Get
      Return _lastEdit
    End Get
    Set(ByVal value As DateTime)
      ' Stored directly, with no change notice and without marking the object dirty.
      _lastEdit = value
    End Set
  End Property


  Public Function GetLines() As Object() Implements IQuotation.GetLines
    ' Returns the sorted chapter-0 lines as a plain object array for IQuotation consumers.
    Return DirectCast(Me, IDocumentObject).GetItems(0).Sorted.ToArray
  End Function

  Private Function GetItems(ByVal chapterID As Integer) As DocumentItems Implements IDocumentObject.GetItems
    ' Quotations have a single chapter, 0; any other ID throws ArgumentException.
    If chapterID <> 0 Then Throw New ArgumentException
    Return Me.Items
  End Function

  Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
    Get
      Return _isLoading
    End Get
  End Property

#Region " IClarityObject Overrides "

  Public Overrides ReadOnly Property Id() As Guid
    Get
      Return QuotationID 'Each class should override this property
    End Get
  End Property

  Public Overloads Overrides ReadOnly Property Creation() As DateTime
    Get
      Return _creationDate ' Instead of _isNew!!!
    End Get
  End Property

# Region " Shipping/Billing Country Info "
  Public Property StCountryInfo() As CountryInfo
    Get
      ' A new CountryInfo is built on every read, so editing the returned object does not change
      ' the quotation.
      Dim country As New CountryInfo
      With country
        .Code = StCountry
        .Name = StCountryName
      End With
      Return country
    End Get
    Set(Value As CountryInfo)
      ' Goes through the StCountry and StCountryName setters so their notices fire. Value must not
      ' be Nothing.
      Me.StCountry = Value.Code
      Me.StCountryName = Value.Name
    End Set
  End Property

  Public Property BtCountryInfo() As CountryInfo
    Get
      Dim country As New CountryInfo
      With country
        .Code = BtCountry
        .Name = BtCountryName
      End With
      Return country
    End Get
    Set(Value As CountryInfo)
      ' Same as the shipping version: assigns via the setters; Value must not be Nothing.
      Me.BtCountry = Value.Code
      Me.BtCountryName = Value.Name
    End Set
  End Property
#End Region

  Public Property Email() As String Implements ICoordinatesContact.Email
    Get
      ' The document keeps its own email in _coord. On the first read while it is Nothing, it is
      ' seeded from the contact's email. Later contact edits do not flow in until ContactId
      ' changes and ResetCoord clears it.
      If _coord.Email Is Nothing Then _coord.Email = Nz(Me.ContactEmail)
      Return _coord.Email
    End Get
    Set(ByVal value As String)
      _coord.Email = value
    End Set
  End Property

  Public Property Phone() As String Implements ICoordinatesContact.Phone
    Get
      ' Seeded from the contact's phone on first read, as with Email.
      If _coord.Phone Is Nothing Then _coord.Phone = Nz(Me.ContactPhone)
      Return _coord.Phone
    End Get
    Set(ByVal value As String)
      _coord.Phone = value
    End Set
  End Property


  Public Property Fax() As String Implements ICoordinatesContact.Fax
    Get
      ' Seeded from the contact's fax on first read, as with Email.
      If _coord.Fax Is Nothing Then _coord.Fax = Nz(Me.ContactFax)
      Return _coord.Fax
    End Get
    Set(ByVal value As String)
      _coord.Fax = value
    End Set
  End Property

  Public Property BtCountry() As String Implements IHasBillingAddress.BtCountry, ICommonOrderInfo.BtCountry
    Get
      Return _btCountry
    End Get
    Set(ByVal value As String)
      If _btCountry <> value Then
        _btCountry = value
        PropertyHasChanged("BtCountry")
        ' The billing country name is resolved from the code, so it is announced as changed along
        ' with it.
        PropertyHasChanged("BtCountryName")
      End If
    End Set
  End Property
  Public Property BtCountryName() As String Implements IHasBillingAddress.BtCountryName, ICommonOrderInfo.BtCountryName
    Get
      ' The name is resolved through GlobalCache from the code and the stored name, rather than
      ' returned raw.
      Return GlobalCache.Instance.GetCountryName(_btCountry, _btCountryName)
    End Get
    Set(ByVal value As String)
      ' The comparison uses the resolved name, not the raw field. Storing a name equal to what the
      ' cache already reports saves the value but raises no notice.
      Dim modified As Boolean = (value <> Me.BtCountryName)
      _btCountryName = value
      If modified Then PropertyHasChanged("BtCountryName")
    End Set
  End Property

  Public Property StCountryName() As String Implements IHasShippingAddress.StCountryName, ICommonOrderInfo.StCountryName
    Get
      Return GlobalCache.Instance.GetCountryName(_stCountry, _stCountryName)
    End Get
    Set(ByVal value As String)
      ' Same comparison against the resolved shipping name as for BtCountryName.
      Dim modified As Boolean = (value <> Me.StCountryName)
      _stCountryName = value
      If modified Then PropertyHasChanged("StCountryName")
    End Set
  End Property

  Public Property StCountry() As String Implements IHasShippingAddress.StCountry, ICommonOrderInfo.StCountry
    Get
      Return _stCountry
    End Get
    Set(ByVal value As String)
      If _stCountry <> value Then
        _stCountry = value
        PropertyHasChanged("StCountry")
        PropertyHasChanged("StCountryName")
      End If
    End Set
  End Property


  Public Overrides Function ContainsText(ByVal text As String) As Boolean
    ' Searches the header texts, the long-date form of both dates, both addresses, the note, and
    ' the account and contact names. The last two may trigger cache lookups.
    Return Me.ContainsText(text, _description, _quoteNumber, _status, _quoteDate.ToLongDateString, _expDate.ToLongDateString, _
                           _btAddress1, _btAddress2, _btCity, _btState, _btZip, _stAddress1, _stAddress2, _stCity, _stState, _stZip, _
                           _note, Me.AccountName, Me.ContactName)
  End Function

#End Region

#Region " Basic Properties "

  ''' <summary>
  ''' Marks QuotationID as the primary key and identity column for data-binding designers.
  ''' </summary>
  <ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property QuotationID() As Guid Implements IQuotation.QuotationID
    Get
      Return _quotationId
    End Get
  End Property

  Public Property Description() As String
    Get
      Return Nz(_description)
    End Get
    Set(ByVal value As String)
      ' The value goes through AdjustValue with limit 255 before comparison, so the stored text is
      ' what AdjustValue returns. FillParameters caps the saved text at 256 characters.
      AdjustValue(value, 255)
      If _description <> value Then
        _description = value
        PropertyHasChanged("Description")
      End If
    End Set
  End Property

  Public Property QuoteNumber() As String
    Get
      Return Nz(_quoteNumber)
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _quoteNumber <> value Then
        _quoteNumber = value
        PropertyHasChanged("QuoteNumber")
      End If
    End Set
  End Property

  Public Property QuoteDate() As DateTime
    Get
      ' Returns only the date part. The setter compares and stores the full value, so assigning
      ' the same day at a different time still raises a change.
      Return _quoteDate.Date
    End Get
    Set(ByVal value As DateTime)
      If _quoteDate <> value Then
        _quoteDate = value
        PropertyHasChanged("QuoteDate")
      End If
    End Set
  End Property

  Public Property Status() As String
    Get
      Return Nz(_status)
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _status <> value Then
        _status = value
        PropertyHasChanged("Status")
      End If
    End Set
  End Property

  Public Property ExpDate() As DateTime
    Get
      Return _expDate.Date
    End Get
    Set(ByVal value As DateTime)
      If _expDate <> value Then
        _expDate = value
        PropertyHasChanged("ExpDate")
      End If
    End Set
  End Property

  Public Property SH() As Decimal
    Get
      Return _sh
    End Get
    Set(ByVal value As Decimal)
      If _sh <> value Then
        _sh = value
        PropertyHasChanged("SH")
        PropertyHasChanged("Total")
      End If
    End Set
  End Property

  Public Property RatePercent() As Single
    Get
      ' Rate is held as a percentage number; RatePercent is its fraction. Example: Rate 8.25 reads
      ' as 0.0825, and assigning 0.0825 stores 8.25 through the Rate setter, so totals
      ' recalculate.
      Return _rate / 100
    End Get
    Set(ByVal value As Single)
      Me.Rate = value * 100
    End Set
  End Property
  Public Property Rate() As Single Implements IQuotation.Rate
    Get
      Return _rate
    End Get
    Set(ByVal value As Single)
      ' The totals are recalculated before any notice is raised, so handlers of the Rate change
      ' already see the new Tax and Total.
      If _rate <> value Then
        _rate = value
        Me.UpdateCalculations()

        'UpdateCalculations will update Tax, SubTotal and Total values. However, if they where already with the proper value at the time UpdateCalculations is called, no
        '"change" event will be raised(Value is not changed). Directly raising a "changed" event to update those values on the UI grid if necessary.
        PropertyHasChanged("Rate")
        PropertyHasChanged("RatePercent")
        PropertyHasChanged("Tax")
        PropertyHasChanged("Total")
      End If
    End Set
  End Property

  Public ReadOnly Property Cost() As Decimal Implements IQuotation.Cost
    Get
      ' Unlike SubTotal and Tax, errors from the cost calculation are not caught and reach the
      ' caller.
      Me.UpdateCalculatedFields(CalculatedFields.Cost)
      Return _cost
    End Get
  End Property

  <System.Flags()> _
  Private Enum CalculatedFields
    ''' <summary>
    ''' Flag values: SubTotal 1, Tax 2, Cost 4. All (65535) sets every low bit, so each of the three
    ''' checks below passes for it.
    ''' </summary>
    SubTotal = 1
    Tax = SubTotal * 2
    Cost = Tax * 2
    All = 65535
  End Enum

  ''' <summary>
  ''' A requested total is recomputed when the items are already loaded, the cached value is
  ''' negative, or forceUpdate is set. Otherwise the stored value is kept and no lines are loaded.
  ''' Example: a fetched quotation with stored Tax 12.50 and untouched lines returns 12.50 directly.
  ''' Once Items has been read, every read recomputes from the lines. A recomputation reads Me.Items
  ''' and may load the lines from the database.
  ''' </summary>
  Private Sub UpdateCalculatedFields(ByVal fields As CalculatedFields, Optional ByVal forceUpdate As Boolean = False)
    If (fields And CalculatedFields.Cost) = CalculatedFields.Cost Then
      If (_items IsNot Nothing) OrElse (_cost < 0 OrElse forceUpdate) Then
        _cost = Me.Items.CalculateCost
      End If
    End If
    If (fields And CalculatedFields.Tax) = CalculatedFields.Tax Then
      If (_items IsNot Nothing) OrElse (_tax < 0 OrElse forceUpdate) Then
        ' Tax is computed from the lines at the fractional rate, for example 0.0825 for a Rate of
        ' 8.25.
        _tax = Me.Items.CalculateTax(Me.RatePercent)
      End If
    End If
    If (fields And CalculatedFields.SubTotal) = CalculatedFields.SubTotal Then
      If (_items IsNot Nothing) OrElse (_subTotal < 0 OrElse forceUpdate) Then
        _subTotal = Me.Items.CalculateTotal
      End If
    End If
  End Sub

  Public ReadOnly Property SubTotal() As Decimal Implements IQuotation.SubTotal
    Get
      ' A calculation failure is logged once as a warning and the total reads as 0, so bound grids
      ' keep working.
      Try
        Me.UpdateCalculatedFields(CalculatedFields.SubTotal)
        Return _subTotal
      Catch ex As Exception
        LogService.LogWarningOnce(ex.ToString)
        Return 0
      End Try
    End Get
  End Property

  Public ReadOnly Property Tax() As Decimal Implements IQuotation.Tax
    Get
      ' Same handling as SubTotal: logged once and reported as 0 on failure.
      Try
        Me.UpdateCalculatedFields(CalculatedFields.Tax)
        Return _tax
      Catch ex As Exception
        LogService.LogWarningOnce(ex.ToString)
        Return 0
      End Try
    End Get
  End Property

  Public ReadOnly Property Amount As Decimal Implements IHasDocumentNumber.Amount
    Get
      ' Example: SubTotal 100, SH 15 and Tax 8.25 give 123.25. SubTotal and Tax may trigger
      ' recalculation, as described above.
      Return Me.SubTotal + Me.SH + Me.Tax
    End Get
  End Property

  ''' <summary>
  ''' The quotation's total (Amount) under the name its change notices and the report form use.
  ''' </summary>
  Public ReadOnly Property Total As Decimal
    Get
      Return Me.Amount
    End Get
  End Property

#End Region

#Region " Insert additional properties pairs linked to other objects here "
  ' See Contact object for sample

  Public Property TermId() As Guid
    Get
      Return _termId
    End Get
    Set(ByVal value As Guid)
      If _termId <> value Then
        _termId = value
        ' Clears the cached term so TermName fetches the new one on its next read.
        _term = Nothing
        PropertyHasChanged("TermId")
      End If
    End Set
  End Property

  Public Property AccountId() As Guid
    Get
      Return _accountId
    End Get
    Set(ByVal value As Guid)
      If _accountId <> value Then
        _accountId = value
        ' Clearing the cached account and the name read from the list row makes AccountName and
        ' AccountOwner look up the new account.
        _account = Nothing
        _accountName = Nothing
        PropertyHasChanged("AccountId")
      End If
    End Set
  End Property


#End Region

#Region " AssignAccount Shortcut Implementation "

  Public Sub SetAccountAndFields(ByVal accID As Guid)

    ' Returns at once for the current account, so existing addresses are not overwritten.
    If Me.AccountId = accID Then Return
    'make changes to parent instance
    Me.AccountId = accID

    'get Account reference from Cache (very fast)
    Dim acc As Account = GlobalCache.Instance.FetchActiveAccount(accID, False)
    ' When the account is not active in the cache, only the ID changes and both addresses keep
    ' their old values.
    If acc IsNot Nothing Then
      _account = New AccountInfo(acc) ' We use AccountInfo (header class) instead of full Account class
      'setting propertiesnot linked to objects
      ' Added these to refresh combos and to save
      Me.StAddress = acc.ShipmentAddress
      ' Unlike SetAccountAndContact, both addresses and the shipping flag are overwritten from the
      ' account without an IsReplaceableWith check.
      Me.BtAddress = acc.BillingAddress
      Me.HasShippingAddress = acc.HasShippingAddress
    End If

  End Sub

  Private ReadOnly Property AccountID1() As Guid Implements IAccountRefObject.AccountId
    Get
      Return _accountId
    End Get
  End Property

#End Region

#Region " AssignContact Shortcut Implementation "
  Private Sub ResetCoord()
    ' Discards the document-specific email, phone and fax so they are seeded again from the new
    ' contact.
    _coord = New TDocumentCoord
  End Sub
  Public Property ContactId() As Guid
    Get
      Return _contactId
    End Get
    Set(ByVal value As Guid)
      If _contactId <> value Then
        _contactId = value
        ' The coordinates and cached contact are reset before the notices so handlers reading
        ' Email, Phone or Fax get the new contact's values.
        ResetCoord()
        _contact = Nothing
        PropertyHasChanged("ContactId")
        PropertyHasChanged("ContactEmail")
        PropertyHasChanged("ContactFax")
        PropertyHasChanged("ContactPhone")
        PropertyHasChanged("Email")
        PropertyHasChanged("Fax")
        PropertyHasChanged("Phone")
      End If
    End Set
  End Property

  Private ReadOnly Property ContactId1() As Guid Implements IContactRefObject.ContactId
    Get
      Return _contactId
    End Get
  End Property

  Public Property BtAddress() As ContactAddress Implements IQuotation.BtAddress
    Get
      ' A new address object is assembled from the separate fields on every read. Edits to the
      ' returned object do not reach the quotation.
      Return New ContactAddress With {.Address1 = Me.BtAddress1, .Address2 = Me.BtAddress2, .City = Me.BtCity,
        .CountryInfo = Me.BtCountryInfo, .State = Me.BtState, .Zip = Me.BtZip}
    End Get
    Set(ByVal value As ContactAddress)

      With value
        ' Each part goes through its own setter, so length limits apply and one notice per changed
        ' field is raised. Value must not be Nothing.
        Me.BtAddress1 = .Address1
        Me.BtAddress2 = .Address2
        Me.BtCity = .City
        Me.BtCountryInfo = .CountryInfo
        Me.BtState = .State
        Me.BtZip = .Zip
      End With
    End Set
  End Property

  Public Property StAddress() As ContactAddress Implements IQuotation.StAddress
    Get

      Return New ContactAddress With {.Address1 = Me.StAddress1, .Address2 = Me.StAddress2, .City = Me.StCity,
        .CountryInfo = Me.StCountryInfo, .State = Me.StState, .Zip = Me.StZip}
    End Get
    Set(ByVal value As ContactAddress)

      With value
        ' Same field-by-field assignment for the shipping address.
        Me.StAddress1 = .Address1
        Me.StAddress2 = .Address2
        Me.StCity = .City
        Me.StCountryInfo = .CountryInfo
        Me.StState = .State
        Me.StZip = .Zip
      End With
    End Set
  End Property

  Public ReadOnly Property BtAddressString As String
    Get
      ' Formatting is whatever ContactAddress.ToString produces for the assembled billing address.
      Return Me.BtAddress.ToString
    End Get
  End Property

  Public ReadOnly Property StAddressString As String
    Get
      Return Me.StAddress.ToString
    End Get
  End Property


  Public Property BtAddress1() As String Implements IHasBillingAddress.BtAddress1
    Get
      Return _btAddress1
    End Get
    Set(ByVal value As String)
      ' Address lines and cities use limit 64, states 32 and zip codes 10 in every AdjustValue
      ' call of this region.
      AdjustValue(value, 64)
      If _btAddress1 <> value Then
        _btAddress1 = value
        PropertyHasChanged("BtAddress1")
      End If
    End Set
  End Property
  Public Property BtAddress2() As String Implements IHasBillingAddress.BtAddress2
    Get
      Return _btAddress2
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _btAddress2 <> value Then
        _btAddress2 = value
        PropertyHasChanged("BtAddress2")
      End If
    End Set
  End Property

  Public Property BtCity() As String Implements IHasBillingAddress.BtCity
    Get
      Return _btCity
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _btCity <> value Then
        _btCity = value
        PropertyHasChanged("BtCity")
      End If
    End Set
  End Property

  Public Property BtState() As String Implements IHasBillingAddress.BtState
    Get
      Return _btState
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 32)
      If _btState <> value Then
        _btState = value
        PropertyHasChanged("BtState")
      End If
    End Set
  End Property

  Public Property BtZip() As String Implements IHasBillingAddress.BtZip
    Get
      Return _btZip
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 10)
      If _btZip <> value Then
        _btZip = value
        PropertyHasChanged("BtZip")
      End If
    End Set
  End Property

  Public Property StAddress1() As String Implements IHasShippingAddress.StAddr1
    Get
      Return _stAddress1
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _stAddress1 <> value Then
        _stAddress1 = value
        PropertyHasChanged("StAddress1")
      End If
    End Set
  End Property
  Public Property StAddress2() As String Implements IHasShippingAddress.StAddr2
    Get
      Return _stAddress2
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _stAddress2 <> value Then
        _stAddress2 = value
        PropertyHasChanged("StAddress2")
      End If
    End Set
  End Property

  Public Property StCity() As String Implements IHasShippingAddress.StCity
    Get
      Return _stCity
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 64)
      If _stCity <> value Then
        _stCity = value
        PropertyHasChanged("StCity")
      End If
    End Set
  End Property

  Public Property StState() As String Implements IHasShippingAddress.StState
    Get
      Return _stState
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 32)
      If _stState <> value Then
        _stState = value
        PropertyHasChanged("StState")
      End If
    End Set
  End Property

  Public Property StZip() As String Implements IHasShippingAddress.StZip
    Get
      Return _stZip
    End Get
    Set(ByVal value As String)
      AdjustValue(value, 10)
      If _stZip <> value Then
        _stZip = value
        PropertyHasChanged("StZip")
      End If
    End Set
  End Property

  Public Property Note() As String Implements IQuotation.Note
    Get
      Return _note
    End Get
    Set(ByVal Value As String)
      ' A Nothing note is stored as an empty string. No length limit is applied here.
      If Value Is Nothing Then Value = String.Empty
      If _note <> Value Then
        _note = Value
        PropertyHasChanged("Note")
      End If
    End Set
  End Property

#End Region

  ' New Techniques to get info from related objects(Accounts&Contacts) without
  ' fetching the whole object from Database (and thus avoid recursion)
#Region " Property access related to object: Account "

  ' This method should not be Private;This method is to be used by the others
  Public Sub EnsureAccount() Implements IQuotation.EnsureAccountInfo
    ' First ensure account is attached to this object(It may be null)
    If _account IsNot Nothing AndAlso _account.AccountId <> Me._accountId Then
      ' Drops a cached account whose ID no longer matches, for example after _accountId was
      ' assigned directly in Insert or Update without going through AccountId.
      _account = Nothing
    End If

    ' Last ensure that account is not nothing
    If _account Is Nothing AndAlso Me._accountId <> Guid.Empty Then
      ' Looked up only for a non-empty ID. The cache may still return Nothing, which callers
      ' check.
      _account = GlobalCache.Instance.GetAccountInfo(Me._accountId)
    End If

  End Sub 'EnsureAccount

  ''' <summary>
  ''' Converts each legacy line into a new document line and numbers ItemIndex from 1 in legacy
  ''' order. Each legacy line is removed as it is converted. The loop walks a ToArray snapshot
  ''' because it removes from the collection it reads. _items must already be assigned, which
  ''' FetchItems does before calling.
  ''' </summary>
  Friend Sub MigrateLegacyItems()
    Dim rowindex As Integer = 0
    For Each legacyItem As QuotationItem In Me.QuotationItems.ToArray
      Dim di As DocumentItem = _items.AddNew
      di.UpdateFrom(legacyItem, Me)
      rowindex += 1
      di.ItemIndex = rowindex
      Me.QuotationItems.Remove(legacyItem)
    Next
  End Sub

  Private Sub FetchItems()
    Dim cf As CurrencyFormat = CurrencyFormat.DefaultCurrency
    ' Reads only chapter 0 for this quotation, using the default currency format, and attaches the
    ' lines to this document.
    Using dr As New SafeExclusiveDataReader(TDocumentItems.SelectAllByDocID(Me.QuotationID, 0))
      _items = DocumentItems.GetDocumentItems(dr, cf)
      _items.AssignDocument(Me)
    End Using

    ' Legacy lines are migrated only when no document lines exist. Reading QuotationItems here
    ' loads the legacy collection.
    If Not _items.Any AndAlso Me.QuotationItems.Any Then
      'if there is legacyData = Migrate:
      MigrateLegacyItems()
    End If
  End Sub

  ' AccountName is used on grids. Grid or Item Template uses flattened data source to improve performance(Get data from lists 
  '  into a collection (QuotationFields) and use this fields as datasource properties
  '  If account is not loaded we should get info directly from table
  ' Turns out that fetching items is as fast as accData=>_accountName is already filled
  ' Account properties are rarely used, (on Create new) Won't pay the effort unless proven needed
  Public ReadOnly Property AccountName() As String Implements IQuotation.AccountName
    Get
      Try
        ' A name read with the list row is preferred, so grids avoid cache lookups. Any exception,
        ' such as a security failure, yields an empty string.
        If _accountName IsNot Nothing Then Return _accountName
        EnsureAccount()
        If _account Is Nothing Then Return "" ' Property is not nullable, Never return Nothing
        Return Nz(_account.Name)
      Catch
        Return "" ' ignore security exceptions
      End Try
    End Get
  End Property

#End Region

#Region " Property access related to object: Contact "
  ' This method should not be Private;This method is to be used by the others
  Public Sub EnsureContact() Implements IQuotation.EnsureContactInfo
    ' First ensure account is attached to this object(It may be null)
    If _contact IsNot Nothing AndAlso _contact.ContactId <> Me._contactId Then
      ' Drops a cached contact whose ID no longer matches, as EnsureAccount does for accounts.
      _contact = Nothing
    End If

    ' Last ensure that account is not nothing
    If _contact Is Nothing AndAlso Me._contactId <> Guid.Empty Then
      ' Looked up only for a non-empty ID; the result may still be Nothing.
      _contact = GlobalCache.Instance.GetContactInfo(Me._contactId)
    End If
  End Sub 'EnsureContact

  ' Contact properties are rarely used, (on Create new) Won't pay the effort unless proven needed
  Public ReadOnly Property ContactName() As String Implements IQuotation.ContactName
    Get
      ' Prefers the full name read with the list row; unlike AccountName, exceptions are not
      ' caught.
      If _contactFullName IsNot Nothing Then Return _contactFullName
      EnsureContact()
      If _contact Is Nothing Then Return "" ' Property is not nullable, Never return Nothing
      Return _contact.ContactFullName
    End Get
  End Property

  ' Contact properties are rarely used, (on Create new) Won't pay the effort unless proven needed
  Public ReadOnly Property ContactEmail() As String Implements IQuotation.ContactEmail
    Get
      EnsureContact()
      If _contact Is Nothing Then Return "" ' Property is not nullable, Never return Nothing
      Return _contact.Email
    End Get
  End Property

  Public ReadOnly Property ContactOwnerID As Guid Implements IQuotation.ContactOwnerID
    Get
      ' Owner resolution chain: explicit owner first, then the contact's owner, then the account's
      ' owner. The last may be Guid.Empty.
      If _ownerID <> Guid.Empty Then Return _ownerID
      EnsureContact()
      If _contact Is Nothing OrElse _contact.OwnerID = Guid.Empty Then Return Me.AccountOwner 'Accounting: default owner to account owner
      Return _contact.OwnerID
    End Get
  End Property

  Private _ownerID As Guid
  Public Property OwnerId As Guid Implements IHasOwner.OwnerId
    Get
      Return _ownerID
    End Get
    Set(value As Guid)
      If _ownerID <> value Then
        _ownerID = value
        PropertyHasChanged("OwnerID")
      End If
    End Set
  End Property

  Public ReadOnly Property ContactPhone() As String Implements IQuotation.ContactPhone
    Get
      EnsureContact()
      If _contact Is Nothing Then Return "" ' Property is not nullable, Never return Nothing
      Return _contact.Phone
    End Get
  End Property
  Public ReadOnly Property ContactFax() As String Implements IQuotation.ContactFax
    Get
      EnsureContact()
      If _contact Is Nothing Then Return "" ' Property is not nullable, Never return Nothing
      Return _contact.Fax
    End Get
  End Property

  Public ReadOnly Property Contact As ContactName Implements IContactNameDto.Contact
    Get
      EnsureContact()
      ' Returns ContactName.Empty rather than Nothing when no contact is linked or found.
      If _contact Is Nothing Then Return Global.WellaBex.BusinessLayer.ContactName.Empty ' Property is not nullable, Never return Nothing
      Return _contact.ContactName
    End Get
  End Property
#End Region

#Region "IQuotation Implementation"
  ' New Techniques that create a simple method to obtain info from related objects that
  ' should be treated as Black Boxes, Never expose object=>Then, obtain data from object
  ' These methods will return raw data

  Public ReadOnly Property TermName() As String Implements IQuotation.TermName
    Get
      ' No term yields an empty name. The term is fetched once and kept until TermId changes.
      If _termId = Guid.Empty Then Return ""
      ' If term=>Not Fetched Then Fetch it(Takes from cache,If not on cache=>Charges from [DB]
      If _term Is Nothing Then _term = Term.GetTerm(_termId)
      If _term Is Nothing Then Return ""
      Return _term.Term
    End Get
  End Property

#End Region

#Region " Additional Complex Properties "
  Public ReadOnly Property DetailDatas() As QuotationDetailDatas
    Get
      ' First access loads the details. A new quotation gets blank rows from the field
      ' definitions; a saved one reads its stored values.
      If _detailDatas Is Nothing Then FetchDetailDatas(Nothing)
      Return _detailDatas
    End Get
  End Property
  Public Overrides Function GetDetails() As System.Collections.Generic.IEnumerable(Of WellaBex.IBusinessDetailData)
    Return Me.DetailDatas.Cast(Of IBusinessDetailData)
  End Function

  Public ReadOnly Property QuotationItems() As QuotationItems
    Get
      'If Lazy Load enabled then Load on First Access
      If _legacyItems Is Nothing Then FetchLegacyItems()
      Return _legacyItems
    End Get
  End Property

  Public ReadOnly Property Items As DocumentItems
    Get
      ' First access reads the lines and may migrate legacy lines into them.
      If _items Is Nothing Then Me.FetchItems()
      Return _items
    End Get
  End Property

  Public Function ItemsHasData() As Boolean
    ' Reading Items loads the lines if they are not loaded yet.
    Return Items.Any
  End Function

#End Region

#Region " Validation "

  Public Overrides ReadOnly Property IsValid() As Boolean
    Get
      ' Child collections are checked only when loaded, since unloaded ones hold no edits. The
      ' coordinates are checked every time.
      If Not MyBase.IsValid OrElse
       (_items IsNot Nothing AndAlso Not _items.IsValid) OrElse
       (_detailDatas IsNot Nothing AndAlso Not _detailDatas.IsValid) OrElse
       (_attachments IsNot Nothing AndAlso Not _attachments.IsValid) OrElse
       Not _coord.IsValid Then Return False
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property IsDirty() As Boolean
    Get
      ' Includes loaded children and changed coordinates. DataPortal_Update uses MyBase.IsDirty
      ' alone to decide whether the header row is written.
      Return MyBase.IsDirty OrElse
       (_items IsNot Nothing AndAlso _items.IsDirty) OrElse
       (_detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty) OrElse
       (_attachments IsNot Nothing AndAlso _attachments.IsDirty) OrElse
       _coord.HasChanged
    End Get
  End Property
  Protected Overrides Function GetIdValue() As Object
    Return _quotationId
  End Function

#End Region

#Region " Trigger Update of Group of dependant properties "

  Public Sub UpdateCalculations() Implements IQuotation.UpdateCalculations, IDocumentObject.UpdateCalculations
    ' Forces all three totals to be recomputed, loading the lines if needed. Notices are raised
    ' even when the values did not change.
    UpdateCalculatedFields(CalculatedFields.All, True)

    PropertyHasChanged("Tax")
    PropertyHasChanged("SubTotal")
    PropertyHasChanged("Total")

    PropertyHasChanged("Cost")
  End Sub

#End Region

#Region " Business Rules "

  ' Business Rules defined here will not run when running under restricted security
  Private Sub AddCustomRules()

  End Sub

  Private Sub AddSharedCustomRules()
    ' These functions should be declared as shared methods inside the custom asset
    ' Custom to add Custom Rules for instances
    ' Sharing is needed to access the same rules on Objects inside collections

  End Sub

  Protected Overrides Sub AddInstanceBusinessRules()
    ' COMMENT: Permit development custom rules if defined
    AddCustomRules()
  End Sub

  ' Common rules are callable from custom function1 to obtain same rules on distinct objects
  ' Common rules should examine business rules common to any instance running in Client, Application server
  ' or Database Server
  Private Sub AddSharedCommonRules()
    With ValidationRules
      ' Description, QuoteNumber and Status are each required to be non-empty.
      .AddRule(AddressOf CslaValidation.CommonRules.StringRequired, "Description")
      .AddRule(AddressOf CslaValidation.CommonRules.StringRequired, "QuoteNumber")
      .AddRule(AddressOf CslaValidation.CommonRules.StringRequired, "Status")
    End With
  End Sub

  Protected Overrides Sub AddBusinessRules()
    ' COMMENT: First: Add common rules if any
    AddSharedCommonRules()

    ' COMMENT: Third: Create call to AddSharedCustomRules
    AddSharedCustomRules()
  End Sub


#End Region


#Region " Factory Methods "
  ''' <summary>
  ''' Private so instances come from the factory methods or the data portal.
  ''' </summary>
  Private Sub New()
  End Sub 'New

  Private Sub New(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo, ByVal fillRecords As FillRecordParameters)
    ' Built as a child of a list. FetchObject fills the fields from the current reader row and
    ' marks the object old.
    Me.MarkAsChild()
    FetchObject(reader, Nothing, extFields, fillRecords)
  End Sub

  Public Shared Function NewQuotation() As Quotation
    ' DataPortal_Create(Criteria) does not use the criteria's Guid; the instance keeps the ID it
    ' generated itself.
    Return DataPortal.Create(Of Quotation)(New Criteria(Guid.NewGuid()))
  End Function

  Public Shared Function NewQuotation(ByVal accountId As Guid) As Quotation
    ' An empty account ID throws. The RootCriteria create path then stores the ID directly, with
    ' no address copy and no change notice.
    If accountId.Equals(Guid.Empty) Then Throw New ArgumentException("accountid")
    Return DataPortal.Create(Of Quotation)(New RootCriteria(accountId))
  End Function

  Friend Shared Function GetQuotation(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo,
                                      ByVal fillRecords As FillRecordParameters) As Quotation
    Return New Quotation(reader, extFields, fillRecords)
  End Function

  Public Shared Function GetQuotation(ByVal quotationId As Guid) As Quotation
    Return DataPortal.Fetch(Of Quotation)(New Criteria(quotationId))
  End Function

  Public Shared Function GetQuotation(ByVal qnum As String, ByVal qdate As Nullable(Of Date), ByVal contactid As Guid) As Quotation
    ' When no row matches, the fetch leaves the ID empty. That case, or an object still new, is
    ' reported as Nothing.
    Dim qt As Quotation = DataPortal.Fetch(Of Quotation)(New AdvancedCriteria With {.QuoteDate = qdate, .QuoteNum = qnum, .ContactID = contactid})
    If qt IsNot Nothing AndAlso (qt.IsNew OrElse qt.Id = Guid.Empty) Then Return Nothing
    Return qt 'uses row visibility security based on [qt] AccountId
  End Function

  Public Shared Sub DeleteQuotation(ByVal quotationId As Guid)
    ' Runs DataPortal_Delete, which removes the quotation row and its coordinates row.
    DataPortal.Delete(New Criteria(quotationId))
  End Sub

  Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
    ' With another quotation as source, its fields are copied and the method returns True before
    ' reaching the reload below. Details are shared by reference from the source unless
    ' options.ResetDetails is set. In that case fresh blank rows are built from the field
    ' definitions.
    If obj IsNot Nothing AndAlso TypeOf obj Is Quotation Then
      Dim ob As Quotation = DirectCast(obj, Quotation)
      FetchObject(Nothing, ob, Quotations.GetQuotationsExtFieldNames, FillRecordParameters.Full)
      If options Is Nothing OrElse Not options.ResetDetails Then
        FetchDetailDatas(ob)
      Else
        FetchDetailDatasFromDb(True)
      End If
      Return True
    Else
      Dim fields As DatabaseFieldInfo() = Quotations.GetQuotationsExtFieldNames
      ' Without a source, the header is re-read by this ID. False means the row no longer exists.
      Using dr As New SafeExclusiveDataReader(TQuotations.SelectOne(_quotationId, FillRecordParameters.Full))
        If dr.Read Then
          FetchObject(dr, Nothing, fields, FillRecordParameters.Full)
        Else
          Return False
        End If
      End Using
    End If

    ' Reached only on the database path; reloads detail values for the re-read header.
    FetchDetailDatas(Nothing)
    Return True
  End Function

#End Region

#Region " Data Access "
  <Serializable()> _
  Protected Class Criteria
    Public Sub New(ByVal quotationId As Guid)
      Me.QuotationId = quotationId
    End Sub
    Public QuotationId As Guid
  End Class

  Protected Class RootCriteria
    Public Sub New(ByVal accountId As Guid)
      Me.AccountId = accountId
    End Sub
    Public AccountId As Guid
  End Class

  ''' <summary>
  ''' RunLocal makes creation run on the client with no server round trip.
  ''' </summary>
  <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As Criteria)
    OnCreate()
  End Sub

  Private Sub OnCreate()
    'accounting: by default, give control to this user
    OwnerId = ConnectionManager.UserId
    Me.QuoteNumber = UserFieldsHelper.GetUserDefinedValueWithDefault(UserDefinedFieldId.Quotes_Number)
  End Sub

  Public Overrides Function ToCommonObject() As Object
    ' Builds the same TQuotations row used for saving and returns its common-data form.
    Return Me.GetData.CommonData
  End Function

  <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)
    ' The ID is set on the field, so no notice or address copy happens.
    _accountId = criteria.AccountId
    OnCreate()
  End Sub

  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Dim fields As DatabaseFieldInfo() = Quotations.GetQuotationsExtFieldNames
    Using dr As New SafeExclusiveDataReader(TQuotations.SelectOne(criteria.QuotationId, FillRecordParameters.Full))
      If dr.Read Then
        FetchObject(dr, Nothing, fields, FillRecordParameters.Full)
      Else
        ' An empty ID signals "not found" to callers that test Id.
        _quotationId = Guid.Empty
      End If
    End Using
  End Sub


  Private Sub DataPortal_Fetch(ByVal criteria As AdvancedCriteria)
    Dim fields As DatabaseFieldInfo() = Quotations.GetQuotationsExtFieldNames
    Using dr As New SafeExclusiveDataReader(TQuotations.SelectOne(criteria.QuoteNum, criteria.QuoteDate,
                                                                  criteria.ContactID, FillRecordParameters.Full))
      If dr.Read Then
        FetchObject(dr, Nothing, fields, FillRecordParameters.Full)
      Else
        _quotationId = Guid.Empty
      End If
    End Using
  End Sub

  Private _hasShippingAddress As Boolean
  Public Property HasShippingAddress As Boolean Implements IQuotation.HasShippingAddress
    Get
      Return _hasShippingAddress
    End Get
    Set(value As Boolean)
      If _hasShippingAddress <> value Then
        _hasShippingAddress = value
        PropertyHasChanged("HasShippingAddress")
      End If
    End Set
  End Property

  Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal obj As Quotation, ByVal extFields() As DatabaseFieldInfo, ByVal fillRecords As FillRecordParameters)
    ' With no source object, fields come from the reader. Mode None reads only the ID.
    ' AllForeignKeys reads only the IDs and owners into minimal account and contact info, leaving
    ' the header fields at their defaults. Any other mode reads the full row. Optional columns are
    ' read only when their feature flag is on. The object is marked old in every path.
    If obj Is Nothing Then ' read from db to load extended fields
      _quotationId = dr.GetGuid("QuotationId")
      If fillRecords.Mode <> GetRecordsMode.None Then
        _accountId = dr.GetGuid("AccountId")
        _contactId = dr.GetGuid("ContactId")

        If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
          _ownerID = dr.GetGuid("OwnerID")
        End If

        If fillRecords.Mode = GetRecordsMode.AllForeignKeys Then
          _account = AccountInfo.FromIdAndOwner(_accountId, dr.GetGuid("AccountOwnerId"))
          _contact = ContactInfo.FromIdAndOwner(_contactId, dr.GetGuid("ContactOwnerId"))
        Else
          _accountName = dr.GetString("AccountName")
          ' Both names are normalised to "" so AccountName and ContactName use them instead of
          ' falling back to the cache.
          If _accountName Is Nothing Then _accountName = ""
          ' Memberwise contact properties
          _contactFullName = dr.GetString("ContactName")
          If _contactFullName Is Nothing Then _contactFullName = ""

          ' Compact contact properties into a single object
          Dim nameParts As New ContactName()
          nameParts.FirstName = dr.GetString("ContactFirstName")
          nameParts.LastName = dr.GetString("ContactLastName")


          _quoteNumber = dr.GetString("QuoteNumber")
          _description = dr.GetString("Description")
          _status = dr.GetString("Status")
          _quoteDate = dr.GetDateTime("QuoteDate")
          _expDate = dr.GetDateTime("ExpDate")
          _sh = dr.GetDecimal("SH")
          _rate = dr.GetFloat("Rate")
          _termId = dr.GetGuid("TermId")

          ' The contact info is built from the joined row, so ContactEmail, ContactPhone and
          ' ContactFax need no cache lookup.
          _contact = New ContactInfo(_contactId, nameParts, dr.GetGuid("ContactOwnerId"), _accountId,
                                     dr.GetString("ContactEmail"), dr.GetString("ContactPhone"), dr.GetString("ContactFax"))

          _btAddress1 = dr.GetString("BtAddress1")
          _btAddress2 = dr.GetString("BtAddress2")
          _btCity = dr.GetString("BtCity")
          _btState = dr.GetString("BtState")
          _btZip = dr.GetString("BtZip")
          _stAddress1 = dr.GetString("StAddress1")
          _stAddress2 = dr.GetString("StAddress2")
          _stCity = dr.GetString("StCity")
          _stState = dr.GetString("StState")
          _stZip = dr.GetString("StZip")
          _btCountry = dr.GetString("BtCountry")
          _stCountry = dr.GetString("StCountry")
          _note = dr.GetString("Note")
          ' Document coordinates are read only when the coordinates table is supported. Otherwise
          ' _coord keeps its current values.
          If TDocumentCoord.Supported Then
            _coord.Email = dr.GetString("Email")
            _coord.Fax = dr.GetString("Fax")
            _coord.Phone = dr.GetString("Phone")
          End If

          If TAccounts.SUPPORTS_COUNTRYNAME Then
            _btCountryName = dr.GetString("BtCountryName")
            _stCountryName = dr.GetString("StCountryName")
          End If

          If TAccounts.SUPPORTS_SAMESHIPPING Then
            _hasShippingAddress = dr.GetBoolean("HasShippingAddress")
          End If

          _creationDate = dr.GetDateTimeUtc("CreationDate")
          _lastEdit = dr.GetDateTimeUtc("LastEditDate")

          If TLeads.Supported Then
            _leadID = dr.GetGuid("LeadID")
            _leadSourceID = dr.GetGuid("LeadSourceID")
          End If

          If DatabaseHelper.SUPPORTS_FORMID Then
            _formID = dr.GetGuid("FormID")
          End If

          ' Stored totals let Tax, SubTotal and Cost be read without loading the lines. A NULL
          ' column leaves -1, which forces a recalculation.
          If TQuotations.SUPPORTS_COST Then
            If Not dr.IsDBNull("SubTotal") Then _subTotal = dr.GetDecimal("SubTotal")
            If Not dr.IsDBNull("Tax") Then _tax = dr.GetDecimal("Tax")
            If Not dr.IsDBNull("Cost") Then _cost = dr.GetDecimal("Cost")
          End If

          If TCampaigns.SupportRefs Then
            _campaignId = dr.GetGuid("CampaignId")
          End If

          'Custom Fields
          FetchExtendedFields(dr, extFields)
        End If
      End If
    Else
      CopyFieldsFrom(obj)
    End If
    MarkOld(True)
  End Sub

  Protected Overrides Function IsNewUniqueName(ByVal name As String) As Boolean
    'uses Autocommit Connection and richData for row visibility security based on [qt] AccountId
    Return GetQuotation(name, QuoteDate, ContactId) Is Nothing
  End Function

  ''' <summary>
  ''' Copies every stored value. The ID and the creation and edit dates are taken only in ExactCopy
  ''' mode. In DifferentInternalIdAndName mode the quote number is made unique, and in other modes
  ''' the instance keeps its own ID. _contact is copied but _account is not; EnsureAccount loads it
  ''' later.
  ''' </summary>
  Protected Overrides Sub CopyFieldsFrom(ByVal source As Quotation, ByVal mode As DuplicateObjectMode)
    _accountName = source._accountName
    _contact = source._contact
    _contactFullName = source._contactFullName
    _quoteNumber = source._quoteNumber
    _description = source._description
    _status = source._status
    _quoteDate = source._quoteDate
    _expDate = source._expDate
    _sh = source._sh
    _rate = source._rate
    _termId = source._termId
    _accountId = source._accountId
    _contactId = source._contactId
    _btAddress1 = source._btAddress1
    _btAddress2 = source._btAddress2
    _btCity = source._btCity
    _btState = source._btState
    _btZip = source._btZip
    _stAddress1 = source._stAddress1
    _stAddress2 = source._stAddress2
    _stCity = source._stCity
    _stState = source._stState
    _stZip = source._stZip
    _note = source._note
    'The doc is not yet saved. SaveObject will use this information to insert the coord record; Otherwise, will use the UPDATE statement
    _coord = source._coord
    _coord.DocumentID = Guid.Empty
    _btCountry = source._btCountry
    _stCountry = source._stCountry
    _btCountryName = source._btCountryName
    _stCountryName = source._stCountryName
    _hasShippingAddress = source._hasShippingAddress
    _ownerID = source._ownerID
    _formID = source._formID
    _leadID = source._leadID
    _leadSourceID = source._leadSourceID
    _subTotal = source._subTotal
    _tax = source._tax
    _cost = source._cost

    _campaignId = source._campaignId

    Select Case mode
      Case DuplicateObjectMode.ExactCopy
        _quotationId = source._quotationId
        _creationDate = source._creationDate
        _lastEdit = source._lastEdit
      Case DuplicateObjectMode.DifferentInternalIdAndName
        Me._quoteNumber = FindUniqueCopyName(Me._quoteNumber)
    End Select
    FetchExtendedFields(source)
  End Sub

  Private Sub FetchDetailDatas(ByVal copyFrom As Quotation)
    If copyFrom IsNot Nothing Then
      'Fetch from existing object
      _detailDatas = copyFrom._detailDatas
    Else
      FetchDetailDatasFromDb(Me.IsNew)
    End If
  End Sub

  Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
    Dim ftList As QuotationDetailFieldList = GlobalCache.Instance.GetQuotationDetailFieldList(False)
    ' Detail values come from one of three places: blank rows per definition for a new quotation,
    ' the native extension columns on "Quotations", or the separate detail-data table.
    If modeNew Then
      'Fetch from table Fields
      _detailDatas = New QuotationDetailDatas(From ft In ftList Select New QuotationDetailData(Me.QuotationID, ft.DetailFieldId, ft.Name,
                                                                      ft.DataType, ft.DataFormat, ft.DropDownValues, ft.SortOrder, ft.Enabled))
    ElseIf ConnectionManager.CustomFieldsNative Then
      Dim updates = DatabaseHelper.Instance.ReadExtendedFields("Quotations", QuotationID, ftList)
      _detailDatas = New QuotationDetailDatas(ftList, updates, QuotationID)
    Else
      Using dr As New SafeExclusiveDataReader(TQuotationDetailData.SelectForQuotation(_quotationId))
        _detailDatas = QuotationDetailDatas.GetQuotationDetailDatas(dr, ftList, _quotationId)
      End Using
    End If
  End Sub

  Protected Overrides Sub DataPortal_Insert()
    ' Totals are made current before the row is built. The row then supplies the ID used from here
    ' on, including by the children.
    SolidifyUpdate(False)

    Dim dt As TQuotations = GetData()
    dt.Insert(Me)

    _quotationId = dt.QuotationId

    ' We offer two implementations:
    ' 1: Ask childs if something changed and update if so (Set second argument/option at UpdateChild false
    ' or
    ' 2: Don't check childs before updating and update always for newly created objects (set second argument/option at UpdateChild  true
    '    to force update)
    UpdateChildren(False)

  End Sub

  ' Insert()
  Friend Sub Insert(ByVal account As Account)
    ' The account ID is assigned without clearing the cached account; EnsureAccount detects the
    ' mismatch later.
    Me._accountId = account.AccountId
    Me.SaveObject()
  End Sub

  Friend Sub Insert(ByVal contact As Contact)
    Me._contactId = contact.ContactId
    Me.SaveObject()
  End Sub

  Private Function GetData() As TQuotations
    Dim dt As New TQuotations
    FillParameters(dt)
    Return dt
  End Function

  Protected Overrides Sub DataPortal_Update()
    SolidifyUpdate(False)
    ' The header is written only when the quotation's own fields changed. Children are still
    ' processed.
    If MyBase.IsDirty Then
      GetData().Update(Me)
    End If
    UpdateChildren(True)
  End Sub

  ' Update
  Friend Sub Update(ByVal account As Account)
    Me._accountId = account.AccountId
    ' The update runs in place instead of through the data portal, and the object is then marked
    ' old.
    DataPortal_Update()
    MarkOld(True)
  End Sub

  Friend Sub Update(ByVal contact As Contact)
    Me._contactId = contact.ContactId
    DataPortal_Update()
    MarkOld(True)
  End Sub

  Private Sub UpdateChildren(ByVal isUpdate As Boolean)
    ' On insert, account and contact refresh flags start on. With native custom fields, values go
    ' to the extension table, the contact flag turns off and loaded details are marked saved.
    ' Otherwise loaded details are saved and the account flag turns on. Example: an update with no
    ' details loaded leaves updateAccounts False, so no refresh is requested.
    Dim updateAccounts As Boolean = Not isUpdate
    Dim updateContacts As Boolean = Not isUpdate

    If ConnectionManager.CustomFieldsNative Then
      UpdateExtensionTable("Quotations", "QuotationId")
      updateContacts = False
      If _detailDatas IsNot Nothing Then
        _detailDatas.MarkAsSaved()
      End If
    Else
      If _detailDatas IsNot Nothing Then
        _detailDatas.Update(Me)
        updateAccounts = True
      End If
    End If

    If _items IsNot Nothing Then
      ' On insert, the second argument is True; on update it is False.
      _items.Update(Me, Not isUpdate)
    End If

    If Not _legacyItemsRestored AndAlso _legacyItems IsNot Nothing Then _legacyItems.Update(Me)

    If _coord.HasChanged Then
      ' The document ID is set before the upsert because CopyFieldsFrom clears it on copies.
      _coord.DocumentID = Me.QuotationID
      _coord.Upsert(Nothing)
      _coord.HasChanged = False
    End If

    ConnectionManager.BatchAccumulator.RegisterUpdateQuotation(_quotationId, updateContacts)
    ' Every save registers the quotation. A cache refresh is requested only for interactive or
    ' update saves that set updateAccounts.
    If Me.IsInteractive OrElse isUpdate Then
      If updateAccounts Then
        ConnectionManager.BatchAccumulator.Refresh(Me)
      End If
    End If
  End Sub
  '  DataPortal_DeleteSelf
  Protected Overrides Sub DataPortal_DeleteSelf()
    DataPortal_Delete(New Criteria(_quotationId))
  End Sub

  ' Run when Explicitly Destroying the object
  Private Sub DataPortal_Delete(ByVal criteria As Criteria)
    ' Removes the quotation row first, then its coordinates row, with the delete arguments
    ' configured for quotations.
    TQuotations.Delete(criteria.QuotationId, Settings.DelArgs(ObjectTypeID.QuotationID))

    'delete from commondata
    TDocumentCoord.Delete(criteria.QuotationId, Settings.DelArgs(ObjectTypeID.QuotationID))
  End Sub
  '  DeleteSelf from Account
  Friend Sub DeleteSelf(ByVal account As Account)
    ' A never-saved quotation has no rows to delete. After deletion, MarkNew makes a later save
    ' insert again.
    If Me.IsNew Then Exit Sub
    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  '  DeleteSelf from Contact
  Friend Sub DeleteSelf(ByVal contact As Contact)
    If Me.IsNew Then Exit Sub
    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  '  DeleteSelf from Quotations Collection
  Friend Sub DeleteSelf(ByVal quotationList As Quotations)
    If Me.IsNew Then Exit Sub
    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  '  FillParameters for Update
  Private Sub FillParameters(ByVal quotationTable As TQuotations)
    With quotationTable
      ' Fills every column from the current fields. Dates lose their time part. The totals are
      ' read through their properties and may be recomputed; SubTotal and Tax errors become 0, but
      ' Cost errors are not caught.
      .QuotationId = _quotationId
      .QuoteNumber = _quoteNumber
      .Description = _description
      ' Descriptions longer than 256 characters are cut to their first 256.
      If Not String.IsNullOrEmpty(.Description) AndAlso .Description.Length > 256 Then
        .Description = .Description.Substring(0, 256)
      End If

      .Status = _status
      .QuoteDate = _quoteDate.Date
      .ExpDate = _expDate.Date
      .TermId = _termId
      .AccountId = _accountId
      .ContactId = _contactId
      .SH = _sh
      .Rate = _rate

      .BtAddress1 = _btAddress1
      .BtAddress2 = _btAddress2
      .BtCity = _btCity
      .BtState = _btState
      .BtZip = _btZip
      .StAddress1 = _stAddress1
      .StAddress2 = _stAddress2
      .StCity = _stCity
      .StState = _stState
      .StZip = _stZip
      .Note = _note
      .BtCountry = _btCountry
      .StCountry = _stCountry
      .BtCountryName = _btCountryName
      .StCountryName = _stCountryName
      .HasShippingAddress = _hasShippingAddress
      .OwnerID = _ownerID
      .LeadID = _leadID
      .FormID = _formID
      .LeadSourceID = _leadSourceID
      .SubTotal = SubTotal
      .Tax = Tax
      .Cost = Cost
      .CampaignId = _campaignId
    End With
  End Sub

  Friend Sub MarkChild()
    ' Lets code in this assembly turn an instance into a child after construction.
    Me.MarkAsChild()
  End Sub

#End Region

  Public Function GetId() As System.Guid Implements IQuotation.GetId
    Return _quotationId
  End Function

  Private ReadOnly Property DocumentNumber As String Implements IHasDocumentNumber.DocumentNumber
    Get
      ' The quote number serves as the generic document number.
      Return Me.QuoteNumber
    End Get
  End Property

  Private Property ContactName1 As ContactName Implements IHasContactName.ContactName
    Get
      ' The setter discards its value; the contact name is read from the contact info only.
      EnsureContact()
      If _contact IsNot Nothing Then Return _contact.ContactName
      Return Global.WellaBex.BusinessLayer.ContactName.Empty
    End Get
    Set(value As ContactName)

    End Set
  End Property

  Public Sub SetAccountAndContact(ByVal accountId As Guid, ByVal contactId As Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
    ' Both setters clear the cached account, contact and coordinates before any address is read.
    Me.AccountId = accountId
    Me.ContactId = contactId

    Dim activeContact As Contact = GlobalCache.Instance.FetchActiveContact(contactId, False)
    ' The contact's default address is applied first. An account billing address accepted by
    ' IsReplaceableWith then takes precedence.
    If activeContact IsNot Nothing AndAlso Me.BtAddress.IsReplaceableWith(activeContact.DefaultAddress) Then Me.BtAddress = activeContact.DefaultAddress

    Dim activeAccount As Account = GlobalCache.Instance.FetchActiveAccount(accountId, False)
    If activeAccount IsNot Nothing Then
      If Me.BtAddress.IsReplaceableWith(activeAccount.BillingAddress) Then Me.BtAddress = activeAccount.BillingAddress
      ' Shipping is set only when the account has its own shipping address. HasShippingAddress is
      ' turned on here but never turned off.
      If activeAccount.HasShippingAddress Then
        Me.HasShippingAddress = True
        If Me.StAddress.IsReplaceableWith(activeAccount.ShipmentAddress) Then Me.StAddress = activeAccount.ShipmentAddress
      End If
    End If

  End Sub
End Class
