' Sale is a business object for a sales order. It wraps a data-layer record (_innerObj) and
' exposes its fields as properties, which call PropertyHasChanged only when a value really
' changes. Line items, cost lines, custom detail fields and attachments load on first access, and
' only loaded collections count toward validity, dirtiness and saving. Totals come from the lines
' when those are loaded and from the stored columns otherwise; UpdateCalculations writes them back
' before every insert or update. Account, contact, status and term names come from the fetched row
' first, then from lookups.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports Csla
Imports Csla.Data
Imports Csla.Validation

<Serializable> _
<ObjectType(KnownObjectType.Sale)> _
Partial Public NotInheritable Class Sale
    Inherits ClarityObjectCsla(Of Sale)
    Implements IDocumentObject
    Implements WellaBex.IDetailData, ISerializedTo(Of SaleSearchInfo), ISale
    Implements IHasContactName, IHasOwner, IHasDetailDatas, IInitializableWithAccountAndContact


    ''' <summary>
    ''' Returns the record's common-data form, not the business object itself.
    ''' </summary>
    Public Overrides Function ToCommonObject() As Object
        Return _innerObj.CommonData
    End Function

    ''' <summary>
    ''' A Nothing lead only clears LeadID. A real lead sets LeadID and may also replace the lead
    ''' source. The source is copied only when the lead's own source is not empty, so a lead without
    ''' a source never clears the sale's source.
    ''' </summary>
    Public Sub SetLead(ByVal lead As ILeadRefObject) Implements ILeadRefObject.SetLead
        If lead Is Nothing Then
            _innerObj.LeadID = Guid.Empty
        Else
            _innerObj.LeadID = lead.LeadID
            ' The source is taken when the sale has none yet or the lead carries an ID. With a
            ' lead whose LeadID is empty and a sale that already has a source, the sale keeps its
            ' source.
            If Me.LeadSourceID = Guid.Empty OrElse lead.LeadID <> Guid.Empty Then
                If lead.LeadSourceID <> Guid.Empty Then
                    Me.LeadSourceID = lead.LeadSourceID
                End If
            End If
        End If
        PropertyHasChanged("LeadID")
    End Sub

    Public ReadOnly Property LeadID() As Guid Implements ILeadSubObject.LeadID
        Get
            Return _innerObj.LeadID
        End Get
    End Property

    ''' <summary>
    ''' Runs before each write (see DataPortal_Insert and DataPortal_Update). Totals are recomputed
    ''' from the lines so the stored columns match them. One UpdateScope stamp is shared by the sale
    ''' and, when deep is set, by every detail field and the item list; cost lines are not stamped
    ''' here.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)

        GlobalCache.Instance.EnsureLeadID(Of Sale)(Me)

        UpdateCalculations()

        Dim scope As New UpdateScope

        _detailStamp = scope.Stamp
        If deep Then
            For Each dd As ObjectDetailData In DetailDatas
                dd.SetUpdated(scope)
            Next
            Items.SetUpdated(scope)
        End If
    End Sub

    ''' <summary>
    ''' Describes the object by the configured sale detail fields read from GlobalCache.
    ''' </summary>
    Public Overrides ReadOnly Property FieldDescriptors() As IEnumerable(Of IDescriptorInfo)
        Get
            Return GlobalCache.Instance.GetSaleDetailFieldList(False).Cast(Of IDescriptorInfo)()
        End Get
    End Property
    ''' <summary>
    ''' Reading DetailDatas, Items and Costs here loads any of them not yet fetched, so an edit
    ''' session covers all three collections. Attachments are left out.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As IEnumerable(Of System.ComponentModel.IEditableObject)
        Dim l As New List(Of System.ComponentModel.IEditableObject)
        l.AddRange(DetailDatas.OfType(Of System.ComponentModel.IEditableObject)())
        l.Add(Items)
        l.Add(Costs)
        Return l
    End Function

    ''' <summary>
    ''' A Nothing contact is ignored. The contact's ID is set first. Its default address is copied
    ''' only if it has a value, and its lead is applied only when the contact also implements
    ''' ILeadRefObject.
    ''' </summary>
    Public Sub UpdateContact(ByVal c As IContactObject)
        If c IsNot Nothing Then
            ContactId = c.ContactId
            SetAddress(c.DefaultAddress)
            Dim l As ILeadRefObject = TryCast(c, ILeadRefObject)
            If l IsNot Nothing Then
                SetLead(l)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A ContactAddress without a value leaves the bill-to fields untouched. Otherwise each field
    ''' goes through its own setter, so each gets its length adjustment and its own change notice.
    ''' </summary>
    Public Sub SetAddress(ByVal address As ContactAddress)
        If address.HasValue Then
            Me.BtAddress1 = address.Address1
            Me.BtAddress2 = address.Address2
            Me.BtCity = address.City
            Me.BtState = address.State
            Me.BtZip = address.Zip
            Me.BtCountryInfo = address.CountryInfo
        End If
    End Sub

    Protected Overrides Function CoreConvert() As Sale
        Return Me
    End Function


    ''' <summary>
    ''' Builds a lightweight child that holds only a description. _isLoading stays True, and the
    ''' object is marked as a child and as old rather than new.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        _isLoading = True
        _innerObj.Description = data
        MarkAsChild()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' The setter only stores the date; it raises no change notice and does not mark the sale
    ''' dirty.
    ''' </summary>
    Public Overrides Property LastEdit() As Date
        Get
            Return _lastEditDate
        End Get
        Set(ByVal value As Date)
            _lastEditDate = value
        End Set
    End Property
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    ''' <summary>
    ''' The base class's identity is the order's ID, the same value GetIdValue returns.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return Me.SaleID
        End Get
    End Property

    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Matches the text against the stored description, order number, both address lines, city,
    ''' country, state, the long form of the order date, the note, and the account and contact
    ''' names. The zip code is not searched. Reading AccountName or ContactName can trigger a lookup
    ''' when the fetched row did not supply those names.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        Return ContainsText(text, _
            _innerObj.Description, _
            _innerObj.OrderNumber, _
            _innerObj.Address.Address1, _
            _innerObj.Address.Address2, _
            _innerObj.Address.City, _
            _innerObj.Address.Country, _
            _innerObj.Address.State, _
            _innerObj.OrderDate.ToLongDateString, _
            _innerObj.Note, _
            AccountName, _
            ContactName)
    End Function

    ''' <summary>
    ''' The getter builds a new CountryInfo on each call from the code and the resolved country
    ''' name. The setter changes the record only if the code or the stored name differs. It then
    ''' raises notices for the code, the name and the combined info together.
    ''' </summary>
    Public Property BtCountryInfo() As CountryInfo
        Get
            Dim c As New CountryInfo
            c.Code = BtCountry
            c.Name = BtCountryName
            Return c
        End Get
        Set(ByVal value As CountryInfo)
            ' The address is read into a local, changed, and assigned back as a whole so the new
            ' values land in _innerObj.
            Dim addr As TAddress = _innerObj.Address
            If addr.Country <> value.Code OrElse _
                _innerObj.Address.CountryName <> value.Name Then
                addr = _innerObj.Address
                addr.Country = value.Code
                addr.CountryName = value.Name
                _innerObj.Address = addr
                PropertyHasChanged("BtCountry")
                PropertyHasChanged("BtCountryName")
                PropertyHasChanged("BtCountryInfo")
            End If
        End Set
    End Property

#Region " Business Properties And Methods "

    ''' <summary>
    ''' Read-only; the ID is set by SetDefault at creation, or by FetchObject and CopyFieldsFrom.
    ''' </summary>
    Public ReadOnly Property SaleID() As Guid Implements ISale.SaleID
        Get
            Return _innerObj.OrderID
        End Get
    End Property

    ''' <summary>
    ''' The value first passes through BizUtils.AdjustValue with a limit of 255. The change notice
    ''' and dirty marking happen only when the adjusted value differs from the stored one.
    ''' Description is a required field (see AddSharedCommonRules).
    ''' </summary>
    Public Property Description() As String
        Get
            Return _innerObj.Description
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 255)
            If _innerObj.Description <> value Then
                _innerObj.Description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as Description, with a limit of 64. OrderNumber is required.
    ''' Together with OrderDate and ContactId it is the key that GetSale and IsNewUniqueName search
    ''' by.
    ''' </summary>
    Public Property OrderNumber() As String
        Get
            Return _innerObj.OrderNumber
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _innerObj.OrderNumber <> value Then
                _innerObj.OrderNumber = value
                PropertyHasChanged("OrderNumber")
            End If
        End Set
    End Property

    Public Property OrderDate() As Date
        Get
            Return _innerObj.OrderDate
        End Get
        Set(ByVal value As Date)
            If _innerObj.OrderDate <> value Then
                _innerObj.OrderDate = value
                PropertyHasChanged("OrderDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IHasDocumentNumber sees the order date as the document date.
    ''' </summary>
    Public ReadOnly Property DocumentDate() As Date Implements IHasDocumentNumber.DocumentDate
        Get
            Return OrderDate
        End Get
    End Property

    Public Property SourceObjectID() As Guid
        Get
            Return _innerObj.SourceObjectID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.SourceObjectID <> Value Then
                _innerObj.SourceObjectID = Value
                PropertyHasChanged("SourceObjectID")
            End If
        End Set
    End Property

    Public Property SourceObjectTypeID() As Guid
        Get
            Return _innerObj.SourceObjectTypeID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.SourceObjectTypeID <> Value Then
                _innerObj.SourceObjectTypeID = Value
                PropertyHasChanged("SourceObjectTypeID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the status ID clears the cached status name, so StatusName looks it up again on its
    ''' next read. Notices go out for both properties.
    ''' </summary>
    Public Property StatusID() As Guid
        Get
            Return _innerObj.StatusID
        End Get
        Set(ByVal Value As Guid)
            If Value <> _innerObj.StatusID Then
                _innerObj.StatusID = Value
                PropertyHasChanged("StatusID")
                PropertyHasChanged("StatusName")
                _statusName = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cache for StatusName. Nothing means the name has not been looked up yet. An empty string
    ''' means it was looked up and not found, or the fetched row had none.
    ''' </summary>
    Private _statusName As String
    ''' <summary>
    ''' With no cached name and a non-empty status ID, reads the named-object row for that ID. If no
    ''' row is found the name becomes "", so the lookup is not repeated until StatusID changes. An
    ''' empty status ID with nothing cached returns Nothing.
    ''' </summary>
    Public ReadOnly Property StatusName() As String
        Get
            If _statusName Is Nothing AndAlso StatusID <> Guid.Empty Then
                Using dr As New SafeExclusiveDataReader(TNamedObjects.SelectOne(StatusID))
                    If dr.Read() Then
                        _statusName = dr.GetString("Name")
                    End If
                End Using
                If _statusName Is Nothing Then _statusName = ""
            End If
            Return _statusName
        End Get
    End Property

    ''' <summary>
    ''' Free-text status, separate from StatusID. It is limited to 64 via AdjustValue and required
    ''' by the validation rules.
    ''' </summary>
    Public Property Status() As String
        Get
            Return _innerObj.Status
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _innerObj.Status <> value Then
                _innerObj.Status = value
                PropertyHasChanged("Status")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recomputed from the lines in three cases: the stored value is the -1 marker for a NULL
    ''' column, items are loaded, or the database has no TotalCommission column. Otherwise the
    ''' stored value is returned. Each line adds its commission rate times its total price; rates
    ''' 0.1 and 0.05 on lines of 200 and 100 give 20 + 5 = 25.
    ''' </summary>
    Public ReadOnly Property TotalCommission() As Decimal
        Get
            ' Loads the lines when the stored subtotal is not positive and nothing is loaded, so a
            ' new or empty sale computes from its real lines.
            LoadLinesIfNecessary()
            If _innerObj.TotalCommission < 0 OrElse _items IsNot Nothing OrElse Not TOrders.SUPPORTS_TOTALCOMMISSION Then
                Dim total As Decimal
                For Each item As DocumentItem In Items
                    total += CDec(item.CommissionRate) * item.TotalPrice
                Next
                _innerObj.TotalCommission = total
            End If
            Return _innerObj.TotalCommission
        End Get
    End Property

    ''' <summary>
    ''' The document amount is the full Total, so reading it also rewrites the stored TotalAmount.
    ''' </summary>
    Public ReadOnly Property Amount() As Decimal Implements IHasDocumentNumber.Amount
        Get
            Return Total
        End Get
    End Property


    ''' <summary>
    ''' A change runs UpdateCalculations, so the derived totals and their notices are refreshed.
    ''' </summary>
    Public Property DiscountRate() As Single
        Get
            Return _innerObj.DiscountRate
        End Get
        Set(ByVal Value As Single)
            If _innerObj.DiscountRate <> Value Then
                _innerObj.DiscountRate = Value
                PropertyHasChanged("DiscountRate")
                UpdateCalculations()
            End If
        End Set
    End Property

    ''' <summary>
    ''' A change runs UpdateCalculations, because Tax multiplies each taxable line by this rate.
    ''' </summary>
    Public Property TaxRate() As Single
        Get
            Return _innerObj.TaxRate
        End Get
        Set(ByVal Value As Single)
            If _innerObj.TaxRate <> Value Then
                _innerObj.TaxRate = Value
                PropertyHasChanged("TaxRate")
                UpdateCalculations()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the lines only when none are loaded and the stored subtotal is zero or less. This
    ''' covers a new sale and a row whose subtotal was never filled. UpdateCalculations reads Items
    ''' before any total, so _items is already set when Tax, SubTotal and Cost call back here, and
    ''' the load does not repeat.
    ''' </summary>
    Private Sub LoadLinesIfNecessary()
        If _innerObj.SubTotal <= 0 AndAlso Me._items Is Nothing Then
            UpdateCalculations()
        End If
    End Sub

    ''' <summary>
    ''' With lines loaded, the subtotal is rebuilt as the sum of the lines' total prices and then
    ''' stored. Otherwise the fetched SubTotal column is returned as is. Lines of 100 and 50 give
    ''' 150.
    ''' </summary>
    Public ReadOnly Property SubTotal() As Decimal
        Get
            LoadLinesIfNecessary()
            If _items IsNot Nothing Then
                _innerObj.SubTotal = 0
                For Each item As DocumentItem In Items
                    _innerObj.SubTotal += item.TotalPrice
                Next item
            End If
            Return _innerObj.SubTotal
        End Get
    End Property

    ''' <summary>
    ''' With lines loaded, tax is the sum over non-exempt lines of total price times TaxRate.
    ''' Otherwise the stored TotalTaxes is returned. With TaxRate 0.08, a taxable line of 100 and an
    ''' exempt line of 50 give 8.
    ''' </summary>
    Public ReadOnly Property Tax() As Decimal
        Get
            LoadLinesIfNecessary()
            If _items IsNot Nothing Then
                _innerObj.TotalTaxes = 0
                For Each item As DocumentItem In Items
                    If Not item.IsTaxExempt Then
                        _innerObj.TotalTaxes += (item.TotalPrice * CDec(Me.TaxRate))
                    End If
                Next item
            End If
            Return _innerObj.TotalTaxes
        End Get
    End Property

    ''' <summary>
    ''' Shipping is entered, not derived. Changing it reruns UpdateCalculations because shipping is
    ''' part of Total.
    ''' </summary>
    Public Property ShipmentAndHandling() As Decimal
        Get
            Return _innerObj.ShipmentAndHandling
        End Get
        Set(ByVal Value As Decimal)
            If _innerObj.ShipmentAndHandling <> Value Then
                _innerObj.ShipmentAndHandling = Value
                PropertyHasChanged("ShipmentAndHandling")
                UpdateCalculations()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Always recomputed and stored as SubTotal + Tax + ShipmentAndHandling, for example 150 + 8 +
    ''' 10 = 168. Reading it can therefore load lines through SubTotal and Tax.
    ''' </summary>
    Public ReadOnly Property Total() As Decimal
        Get
            _innerObj.TotalAmount = SubTotal + Tax + ShipmentAndHandling
            Return _innerObj.TotalAmount
        End Get
    End Property

    ''' <summary>
    ''' Uses the same caching scheme as _statusName. It is filled by TermName or from the fetched
    ''' row, and cleared when TermId changes.
    ''' </summary>
    Private _termName As String
    ''' <summary>
    ''' Looks the term up through Term.GetTerm only when no name is cached and TermId is set. A
    ''' missing term caches "".
    ''' </summary>
    Public ReadOnly Property TermName() As String
        Get
            If _termName Is Nothing AndAlso Not TermId = Guid.Empty Then
                Dim t As Term = Term.GetTerm(TermId)
                If t IsNot Nothing Then _termName = t.Term
                If _termName Is Nothing Then _termName = ""
            End If
            Return _termName
        End Get
    End Property

    Public Property TermId() As Guid
        Get
            Return _innerObj.TermID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.TermID <> Value Then
                _innerObj.TermID = Value
                _termName = Nothing
                PropertyHasChanged("TermId")
                PropertyHasChanged("TermName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The notice also names LeadSourceName, which is resolved from the sale.
    ''' </summary>
    Public Property LeadSourceID() As Guid Implements IHasLeadSource.LeadSourceID
        Get
            Return _innerObj.LeadSourceID
        End Get
        Set(ByVal Value As Guid)
            If Value <> _innerObj.LeadSourceID Then
                _innerObj.LeadSourceID = Value
                PropertyHasChanged("LeadSourceId")
                PropertyHasChanged("LeadSourceName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A new account ID drops the cached account info and name, so AccountName and EffectiveOwnerID
    ''' reload them. The bill-to address is not changed here (see SetAccountAndFields).
    ''' </summary>
    Public Property AccountId() As Guid
        Get
            Return _innerObj.AccountID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.AccountID <> Value Then
                _innerObj.AccountID = Value
                _account = Nothing
                _accountName = Nothing
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passing the current account ID returns at once and leaves any edited address alone.
    ''' Otherwise the ID is set through AccountId. If GlobalCache finds an active account, its info
    ''' replaces the cache and its address is copied field by field into the bill-to properties,
    ''' each with its own change notice. An unknown account leaves the address unchanged.
    ''' </summary>
    Public Sub SetAccountAndFields(ByVal accID As Guid)
        If AccountId = accID Then
            Return
        End If

        AccountId = accID

        Dim acc As Account = GlobalCache.Instance.FetchActiveAccount(accID, False)
        If acc IsNot Nothing Then
            _account = New AccountInfo(acc)

            BtAddress1 = acc.Address1
            BtAddress2 = acc.Address2
            BtCity = acc.City
            BtState = acc.State
            BtZip = acc.ZipCode
            BtCountryInfo = acc.CountryInfo
        End If
    End Sub

    ''' <summary>
    ''' The account is applied first, so its address is copied before the contact is set. The
    ''' contact's own address is not copied here.
    ''' </summary>
    Public Sub SetAccountAndContact(ByVal accountId As System.Guid, ByVal contactId As System.Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        SetAccountAndFields(accountId)
        Me.ContactId = contactId
    End Sub

    ''' <summary>
    ''' A private explicit implementation, so IAccountRefObject reads the same AccountId.
    ''' </summary>
    Private ReadOnly Property AccountId1() As System.Guid Implements IAccountRefObject.AccountId
        Get
            Return AccountId
        End Get
    End Property

    ''' <summary>
    ''' A new contact ID clears the cached contact info, so Contact, ContactData and the contact
    ''' email, phone and fax reload for the new ID.
    ''' </summary>
    Public Property ContactId() As Guid
        Get
            Return _innerObj.ContactID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.ContactID <> Value Then
                _innerObj.ContactID = Value
                _contact = Nothing
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property

    Private ReadOnly Property ContactId1() As System.Guid Implements IContactRefObject.ContactId
        Get
            Return ContactId
        End Get
    End Property

    ''' <summary>
    ''' The owner is stored as the sales rep ID. A change drops the cached rep info so SaleRepName
    ''' reloads it.
    ''' </summary>
    Public Property OwnerId() As Guid Implements IHasOwner.OwnerId
        Get
            Return _innerObj.SaleRepID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.SaleRepID <> Value Then
                _innerObj.SaleRepID = Value
                _saleRepInfo = Nothing
                PropertyHasChanged("SaleRepID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The order's sales rep (its owner, OwnerId) under the name the Application's sales views read.
    ''' </summary>
    Public Property SaleRepID() As Guid
        Get
            Return OwnerId
        End Get
        Set(ByVal Value As Guid)
            OwnerId = Value
        End Set
    End Property

    ''' <summary>
    ''' Falls back in order: the sale's own owner, then the contact's owner, then the account's
    ''' owner, then Guid.Empty. A sale with no owner whose contact has none but whose account has
    ''' one reports the account owner. Reading it may load the contact and account info.
    ''' </summary>
    Public ReadOnly Property EffectiveOwnerID() As Guid
        Get
            If OwnerId <> Guid.Empty Then
                Return OwnerId
            End If
            EnsureContact()
            If _contact IsNot Nothing AndAlso _contact.OwnerID <> Guid.Empty Then
                Return _contact.OwnerID
            End If
            EnsureAccount()
            If _account IsNot Nothing AndAlso _account.OwnerId <> Guid.Empty Then
                Return _account.OwnerId
            End If
            Return Guid.Empty
        End Get
    End Property

    ''' <summary>
    ''' Uses the effective owner, so it can name the contact's or the account's owner. An unknown
    ''' user gives an empty string.
    ''' </summary>
    Public ReadOnly Property OwnerName() As String
        Get
            Dim ui As UserInfo = UserInfo.GetUserInfoFromCache(EffectiveOwnerID)
            If ui Is Nothing Then
                Return String.Empty
            End If
            Return ui.FullName
        End Get
    End Property

    Private _saleRepInfo As UserInfo
    ''' <summary>
    ''' Unlike OwnerName, this uses only the sale's own owner. The user info is looked up once and
    ''' kept. A failing lookup is swallowed, the name reads as empty, and the lookup is tried again
    ''' on the next read.
    ''' </summary>
    Public ReadOnly Property SaleRepName() As String
        Get
            If _saleRepInfo Is Nothing AndAlso OwnerId <> Guid.Empty Then
                Try
                    _saleRepInfo = GlobalCache.Instance.GetUserInfo(OwnerId)
                Catch ex As Exception
                    ' just discard it - cache will be not good (Although this should never happen...)
                End Try
            End If
            If _saleRepInfo Is Nothing Then
                Return ""
            End If
            Return _saleRepInfo.FullName
        End Get
    End Property

    ''' <summary>
    ''' Builds a new ContactAddress on each call from the record's address in common form, so
    ''' changing it does not change the sale.
    ''' </summary>
    Public ReadOnly Property BtAddress() As ContactAddress
        Get
            Return New ContactAddress With {.CommonData = _innerObj.Address.ToCommon}
        End Get
    End Property

    ''' <summary>
    ''' Limited to 64 via AdjustValue. The address is copied, changed and written back, as with the
    ''' other bill-to fields.
    ''' </summary>
    Public Property BtAddress1() As String
        Get
            Return _innerObj.Address.Address1
        End Get
        Set(ByVal Value As String)
            BizUtils.AdjustValue(Value, 64)
            If _innerObj.Address.Address1 <> Value Then
                Dim addr As TAddress = _innerObj.Address
                addr.Address1 = Value
                _innerObj.Address = addr
                PropertyHasChanged("BtAddress1")
            End If
        End Set
    End Property

    Public Property BtAddress2() As String
        Get
            Return _innerObj.Address.Address2
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _innerObj.Address.Address2 <> value Then
                Dim addr As TAddress = _innerObj.Address
                addr.Address2 = value
                _innerObj.Address = addr
                PropertyHasChanged("BtAddress2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing becomes an empty string before the comparison. The code is stored as given, without
    ''' AdjustValue. Notices also go out for the name and info, because both depend on the code.
    ''' </summary>
    Public Property BtCountry() As String
        Get
            Return _innerObj.Address.Country
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _innerObj.Address.Country <> value Then
                Dim addr As TAddress = _innerObj.Address
                addr.Country = value
                _innerObj.Address = addr
                PropertyHasChanged("BtCountry")
                PropertyHasChanged("BtCountryName")
                PropertyHasChanged("BtCountryInfo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter resolves the name through GlobalCache from the country code, passing the stored
    ''' name along. The setter compares against that resolved name, so assigning the name already
    ''' shown for the code changes nothing.
    ''' </summary>
    Public Property BtCountryName() As String
        Get
            Return GlobalCache.Instance.GetCountryName(BtCountry, _innerObj.Address.CountryName)
        End Get
        Set(ByVal value As String)
            If BtCountryName <> value Then
                Dim addr As TAddress = _innerObj.Address
                addr.CountryName = value
                _innerObj.Address = addr
                PropertyHasChanged("BtCountryName")
                PropertyHasChanged("BtCountryInfo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Limited to 64 via AdjustValue before the comparison.
    ''' </summary>
    Public Property BtCity() As String
        Get
            Return _innerObj.Address.City
        End Get
        Set(ByVal Value As String)
            BizUtils.AdjustValue(Value, 64)
            If _innerObj.Address.City <> Value Then
                Dim addr As TAddress = _innerObj.Address
                addr.City = Value
                _innerObj.Address = addr
                PropertyHasChanged("BtCity")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Limited to 32 via AdjustValue before the comparison.
    ''' </summary>
    Public Property BtState() As String
        Get
            Return _innerObj.Address.State
        End Get
        Set(ByVal Value As String)
            BizUtils.AdjustValue(Value, 32)
            If _innerObj.Address.State <> Value Then
                Dim addr As TAddress = _innerObj.Address
                addr.State = Value
                _innerObj.Address = addr
                PropertyHasChanged("BtState")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Limited to 10 via AdjustValue before the comparison.
    ''' </summary>
    Public Property BtZip() As String
        Get
            Return _innerObj.Address.Zip
        End Get
        Set(ByVal Value As String)
            BizUtils.AdjustValue(Value, 10)
            If _innerObj.Address.Zip <> Value Then
                Dim addr As TAddress = _innerObj.Address
                addr.Zip = Value
                _innerObj.Address = addr
                PropertyHasChanged("BtZip")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing is stored as an empty string, with no length adjustment.
    ''' </summary>
    Public Property Note() As String
        Get
            Return _innerObj.Note
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _innerObj.Note <> value Then
                _innerObj.Note = value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property

#Region " Account Validation Rules "

    ''' <summary>
    ''' Drops cached account info whose ID no longer matches the record. Then, if the record has an
    ''' account, loads its info through GlobalCache. With no account, _account stays Nothing and
    ''' callers fall back to empty values.
    ''' </summary>
    Public Sub EnsureAccount()
        If _account IsNot Nothing AndAlso _account.AccountId <> _innerObj.AccountID Then
            _account = Nothing
        End If
        If _account Is Nothing AndAlso _innerObj.AccountID <> Guid.Empty Then
            _account = GlobalCache.Instance.GetAccountInfo(_innerObj.AccountID)
        End If
    End Sub

    ''' <summary>
    ''' Filled from the fetched row. An empty name from the row is turned into Nothing at fetch
    ''' time, so this getter falls back to the account info.
    ''' </summary>
    Private _accountName As String
    ''' <summary>
    ''' A cached name wins. Otherwise the account info's name is returned without being cached, and
    ''' a missing account caches "".
    ''' </summary>
    Public ReadOnly Property AccountName() As String
        Get
            If _accountName IsNot Nothing Then Return _accountName
            EnsureAccount()
            If _account Is Nothing Then
                _accountName = ""
                Return _accountName
            End If
            Return _account.Name
        End Get
    End Property

#End Region

#Region " Contact Validation Rules "

    ''' <summary>
    ''' Applies the same reload rule as EnsureAccount, to the contact info.
    ''' </summary>
    Public Sub EnsureContact()
        If _contact IsNot Nothing AndAlso _contact.ContactId <> _innerObj.ContactID Then
            _contact = Nothing
        End If
        If _contact Is Nothing AndAlso _innerObj.ContactID <> Guid.Empty Then
            _contact = GlobalCache.Instance.GetContactInfo(_innerObj.ContactID)
        End If
    End Sub

    Private _contactFullName As String
    ''' <summary>
    ''' Works like AccountName: the row's name first, then the contact info's full name. "" is
    ''' cached when no contact is found.
    ''' </summary>
    Public ReadOnly Property ContactName() As String
        Get
            If _contactFullName IsNot Nothing Then Return _contactFullName
            EnsureContact()
            If _contact Is Nothing Then
                _contactFullName = ""
                Return ""
            End If
            Return _contact.ContactFullName
        End Get
    End Property
    ''' <summary>
    ''' Returns ContactName.Empty rather than Nothing when there is no contact.
    ''' </summary>
    Public ReadOnly Property Contact() As ContactName
        Get
            EnsureContact()
            If _contact Is Nothing Then
                Return WellaBex.BusinessLayer.ContactName.Empty
            End If
            Return _contact.ContactName
        End Get
    End Property
    ''' <summary>
    ''' Can return Nothing when the sale has no contact or the lookup finds none.
    ''' </summary>
    Public ReadOnly Property ContactData() As IContactData
        Get
            EnsureContact()
            Return _contact
        End Get
    End Property

    ''' <summary>
    ''' Like ContactFax and ContactPhone, this returns "" when there is no contact info.
    ''' </summary>
    Public ReadOnly Property ContactEmail() As String
        Get
            EnsureContact()
            If _contact Is Nothing Then
                Return ""
            End If
            Return _contact.Email
        End Get
    End Property

    Public ReadOnly Property ContactFax() As String
        Get
            EnsureContact()
            If _contact Is Nothing Then
                Return ""
            End If
            Return _contact.Fax
        End Get
    End Property

    Public ReadOnly Property ContactPhone() As String
        Get
            EnsureContact()
            If _contact Is Nothing Then
                Return ""
            End If
            Return _contact.Phone
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Loaded on first read through FetchDetailDatas, with no source sale.
    ''' </summary>
    Public ReadOnly Property DetailDatas() As ObjectDetailDatas Implements IHasDetailDatas.DetailDatas
        Get
            If _detailDatas Is Nothing Then
                FetchDetailDatas(Nothing)
            End If
            Return _detailDatas
        End Get
    End Property

    Public Overrides Function GetDetails() As IEnumerable(Of IBusinessDetailData)
        Return DetailDatas.Cast(Of IBusinessDetailData)()
    End Function

    ''' <summary>
    ''' Chapter 0 of the document lines holds the sale items. They are read with the default
    ''' currency format and linked back to this sale both as document and as parent.
    ''' </summary>
    Private Sub FetchItems()
        Dim fmt As CurrencyFormat = CurrencyFormat.DefaultCurrency
        Using dr As New SafeExclusiveDataReader(TDocumentItems.SelectAllByDocID(SaleID, 0))
            _items = DocumentItems.GetDocumentItems(dr, fmt)
            _items.AssignDocument(Me)
            _items.ParentObject = Me
        End Using
    End Sub

    Public ReadOnly Property Items() As DocumentItems
        Get
            If _items Is Nothing Then
                FetchItems()
            End If
            Return _items
        End Get
    End Property

    ''' <summary>
    ''' Reading Items loads the lines if they are not loaded yet.
    ''' </summary>
    Public Function ItemsHasData() As Boolean
        Return Items.Any
    End Function

    ''' <summary>
    ''' Chapter 1 selects the cost lines. Every other number, including 0, selects the items.
    ''' </summary>
    Public Function GetItems(ByVal chapterID As Integer) As DocumentItems Implements IDocumentObject.GetItems
        Select Case chapterID
            Case 1
                Return Costs
            Case Else
                Return Items
        End Select
    End Function

    ''' <summary>
    ''' Returns the items (chapter 0) in their sorted order.
    ''' </summary>
    Public Function GetLines() As Object()
        Return GetItems(0).Sorted.ToArray
    End Function

    Private _attachments As ObjectAttachments
    ''' <summary>
    ''' Created and read from the database on first access, and only when attachments are supported.
    ''' Otherwise it stays Nothing, which AttachmentsHasData checks for.
    ''' </summary>
    Public ReadOnly Property Attachments() As ObjectAttachments
        Get
            If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
                _attachments = New ObjectAttachments(SaleID, ObjectTypeID.SaleID)
                _attachments.FetchFromDatabase()
            End If
            Return _attachments
        End Get
    End Property

    Public Function AttachmentsHasData() As Boolean
        Dim atts As ObjectAttachments = Attachments
        Return atts IsNot Nothing AndAlso atts.Any
    End Function

    Private _costs As DocumentItems

    ''' <summary>
    ''' Cost lines are chapter 1 and are fetched on first access (see FetchCosts).
    ''' </summary>
    Public ReadOnly Property Costs() As DocumentItems
        Get
            If _costs Is Nothing Then
                FetchCosts()
            End If
            Return _costs
        End Get
    End Property

    Public Function CostsHasData() As Boolean
        Return Costs.Any
    End Function

    ''' <summary>
    ''' Only collections that are already loaded are checked. A collection that was never loaded
    ''' cannot have been edited, so the sale is valid when the base and every loaded child are
    ''' valid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid _
            OrElse _items IsNot Nothing AndAlso Not _items.IsValid _
            OrElse _detailDatas IsNot Nothing AndAlso Not _detailDatas.IsValid _
            OrElse _costs IsNot Nothing AndAlso Not _costs.IsValid _
            OrElse _attachments IsNot Nothing AndAlso Not _attachments.IsValid _
            Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' MyBase.IsDirty covers only the sale's own fields. Each loaded child collection is checked as
    ''' well, so editing a line marks the sale dirty.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then
                Return True
            End If
            If _items IsNot Nothing AndAlso _items.IsDirty Then Return True
            If _detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty Then Return True
            If _costs IsNot Nothing AndAlso _costs.IsDirty Then Return True
            If _attachments IsNot Nothing AndAlso _attachments.IsDirty Then Return True
            Return False
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        Return _innerObj.OrderID
    End Function

    ''' <summary>
    ''' Recomputed as the items' cost plus the total of the cost lines when both collections are
    ''' loaded, or when the stored value is the -1 marker for a NULL column. Otherwise the stored
    ''' Cost is returned. An item cost of 60 and cost lines of 15 give 75.
    ''' </summary>
    Public ReadOnly Property Cost() As Decimal
        Get
            LoadLinesIfNecessary()
            If (_items IsNot Nothing AndAlso _costs IsNot Nothing) Or _innerObj.Cost < 0 Then
                _innerObj.Cost = Items.CalculateCost + Costs.CalculateTotal()
            End If
            Return _innerObj.Cost
        End Get
    End Property

    ''' <summary>
    ''' Reading Items and Costs first loads both collections. Each total below then computes from
    ''' the lines instead of the stored columns, and LoadLinesIfNecessary does not call back in.
    ''' Every derived total is written to the record and announced with a change notice.
    ''' </summary>
    Public Sub UpdateCalculations() Implements IDocumentObject.UpdateCalculations
        Dim itemList As DocumentItems = Me.Items
        Dim costItems As DocumentItems = Me.Costs
        _innerObj.TotalTaxes = Me.Tax
        _innerObj.SubTotal = Me.SubTotal
        _innerObj.Cost = Me.Cost
        _innerObj.TotalCommission = Me.TotalCommission
        _innerObj.TotalAmount = Me.Amount
        PropertyHasChanged("Tax")
        PropertyHasChanged("SubTotal")
        PropertyHasChanged("Total")
        PropertyHasChanged("Cost")
        PropertyHasChanged("TotalCommission")
    End Sub

#End Region

#Region " Shared Methods "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules() ' used, please do not remove.

    End Sub

    ''' <summary>
    ''' Per-instance rules; AddCustomRules adds none.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' Description, OrderNumber and Status must be non-empty strings. These are the only
        ' validation rules added in this class.
        Me.ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Description")
        Me.ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "OrderNumber")
        Me.ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Status")

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()

        AddSharedCustomRules()
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Private, so new sales come from NewSale or the data portal.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by GetSale for list rows. It marks the sale as a child and fills it from the reader's
    ''' current row according to recordMode.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo, ByVal recordMode As FillRecordParameters)
        MyBase.New()
        MarkAsChild()
        FetchObject(reader, Nothing, extFields, recordMode)
    End Sub

    ''' <summary>
    ''' Creates through the data portal with a fresh ID; DataPortal_Create(Criteria) applies the
    ''' defaults.
    ''' </summary>
    Public Shared Function NewSale() As Sale
        Return DataPortal.Create(Of Sale)(New Sale.Criteria(Guid.NewGuid))
    End Function

    ''' <summary>
    ''' An empty account ID is rejected with ArgumentException. Otherwise the account is set before
    ''' the defaults and a new ID are applied.
    ''' </summary>
    Public Shared Function NewSale(ByVal accountId As Guid) As Sale
        If accountId.Equals(Guid.Empty) Then
            Throw New ArgumentException("accountid")
        End If

        Return DataPortal.Create(Of Sale)(New Sale.RootCriteria(accountId))
    End Function

    Friend Shared Function GetSale(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo, ByVal recordMode As FillRecordParameters) As Sale
        Return New Sale(reader, extFields, recordMode)
    End Function

    ''' <summary>
    ''' Nothing is returned when the fetched sale's ID is not the requested one. DataPortal_Fetch
    ''' fills the sale, including its ID, only when a row is found.
    ''' </summary>
    Public Shared Function GetSale(ByVal SaleId As Guid) As Sale
        Dim p As Sale = DataPortal.Fetch(Of Sale)(New Criteria(SaleId))
        If p.Id = SaleId Then
            Return p
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches by order number, optional date and contact. Returns Nothing when the result is new
    ''' or has an empty ID, which is what a search without a matching row leaves.
    ''' </summary>
    Public Shared Function GetSale(ByVal saleNum As String, ByVal saleDate As Date?, ByVal contactID As Guid) As Sale
        Dim p As Sale = DataPortal.Fetch(Of Sale)(New AdvancedSearch() With {.SaleNum = saleNum, .SaleDate = saleDate, .ContactID = contactID})
        If p IsNot Nothing AndAlso (p.IsNew OrElse p.SaleID = Guid.Empty) Then
            Return Nothing
        End If
        Return p
    End Function

    ''' <summary>
    ''' Deletes by ID without loading the sale.
    ''' </summary>
    Public Shared Sub DeleteSale(ByVal SaleId As Guid)
        DataPortal.Delete(New Criteria(SaleId))
    End Sub

    ''' <summary>
    ''' Given a Sale, copies the fields from it. Its detail fields are taken too, unless options ask
    ''' for ResetDetails, which rebuilds them blank. Without a Sale, reloads its own row; if the row
    ''' is gone it returns False and leaves the fields as they were.
    ''' </summary>
    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
        If obj IsNot Nothing AndAlso TypeOf obj Is Sale Then
            Dim saleFrom As Sale = CType(obj, Sale)
            FetchObject(Nothing, saleFrom, Sales.GetSalesExtFieldNames, FillRecordParameters.Full)
            If options Is Nothing OrElse Not options.ResetDetails Then
                FetchDetailDatas(saleFrom)
            Else
                FetchDetailDatasFromDb(True)
            End If
        Else
            Dim extFields() As DatabaseFieldInfo = Sales.GetSalesExtFieldNames
            Using dr As New SafeExclusiveDataReader(TOrders.SelectOne(SaleID))
                If dr.Read Then
                    FetchObject(dr, Nothing, extFields, FillRecordParameters.Full)
                Else
                    Return False
                End If
            End Using
            FetchDetailDatas(Nothing)
        End If
        Return True
    End Function

    ''' <summary>
    ''' RunLocal makes creation run in the caller's process rather than through a remote data
    ''' portal.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        SetDefault(criteria.SaleId)
    End Sub

    ''' <summary>
    ''' New sales are owned by the current user, created now in UTC and dated today. OrderDate and
    ''' OrderNumber go through their setters, so they raise change notices; the number gets the
    ''' user-defined default.
    ''' </summary>
    Private Sub SetDefault(ByVal id As Guid)
        _innerObj.OrderID = id
        _innerObj.SaleRepID = ConnectionManager.UserId
        _creationDate = Date.UtcNow
        Me.OrderDate = System.DateTime.Today
        Me.OrderNumber = UserFieldsHelper.GetUserDefinedValueWithDefault(UserDefinedFieldId.Sale)
    End Sub

    ''' <summary>
    ''' The account ID is set directly before SetDefault, so no address is copied from the account
    ''' here.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _innerObj.AccountID = criteria.AccountId
        SetDefault(Guid.NewGuid)
    End Sub

    ''' <summary>
    ''' If no row matches, nothing is read into the sale, which GetSale(Guid) detects by the ID.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim extFields() As DatabaseFieldInfo = Sales.GetSalesExtFieldNames
        Using dr As New SafeExclusiveDataReader(TOrders.SelectOne(criteria.SaleId))
            If dr.Read Then
                FetchObject(dr, Nothing, extFields, FillRecordParameters.Full)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The same as above, for the search by number, date and contact.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As AdvancedSearch)
        Dim extFields() As DatabaseFieldInfo = Sales.GetSalesExtFieldNames
        Using dr As New SafeExclusiveDataReader(TOrders.SelectOne(criteria.SaleNum, criteria.SaleDate, criteria.ContactID))
            If dr.Read Then
                FetchObject(dr, Nothing, extFields, FillRecordParameters.Full)
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Builds a blank detail field for each field now configured, then copies only the source's
    ''' non-empty values into fields with the same FieldId. Values of fields no longer configured
    ''' are dropped. Each source item becomes a new line through AddNew and UpdateFrom. Cost lines
    ''' are not copied, and totals are recalculated from the copied lines.
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As Sale)
        Dim ddfl As ObjectDetailFieldList = GlobalCache.Instance.GetSaleDetailFieldList(False)
        Dim dds() As ObjectDetailData = ddfl.Select(Function(d) New ObjectDetailData(SaleID, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled)).ToArray
        For Each d As ObjectDetailData In source.DetailDatas
            Dim v As FieldValue = d.Value
            If v.HasNonEmptyValue Then
                Dim dd As ObjectDetailData = dds.FirstOrDefault(Function(x) x.FieldId = d.FieldId)
                If dd IsNot Nothing Then
                    dd.Value = d.Value
                End If
            End If
        Next
        _detailDatas = New ObjectDetailDatas(dds)
        For Each item As DocumentItem In source.Items
            Dim it As DocumentItem = Me.Items.AddNew
            it.UpdateFrom(item, Me)
        Next
        UpdateCalculations()
    End Sub

    ''' <summary>
    ''' Change notices also cover CampaignName, which is resolved from this ID.
    ''' </summary>
    Public Property CampaignId() As Guid
        Get
            Return _innerObj.CampaignId
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.CampaignId <> Value Then
                _innerObj.CampaignId = Value
                PropertyHasChanged("CampaignId")
                PropertyHasChanged("CampaignName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resolved on each read through the campaign list from GlobalCache; it is not stored.
    ''' </summary>
    Public ReadOnly Property CampaignName() As String
        Get
            Return GlobalCache.Instance.GetCampaignList.GetName(CampaignId)
        End Get
    End Property

    ''' <summary>
    ''' With no source sale, reads the current row. The ID is always read, the owner, account and
    ''' contact IDs when recordMode.FillIds is set, and everything else when FillRecord is set. With
    ''' a source sale, copies from it instead. Either way the sale is marked old at the end.
    ''' </summary>
    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader, ByVal obj As Sale, ByVal extFields() As DatabaseFieldInfo, ByVal recordMode As FillRecordParameters)
        If obj Is Nothing Then
            _innerObj.OrderID = dr.GetGuid("OrderID")
            If recordMode.FillIds Then
                _innerObj.SaleRepID = dr.GetGuid("SaleRepID")
                _innerObj.AccountID = dr.GetGuid("AccountID")
                _innerObj.ContactID = dr.GetGuid("ContactID")
            End If
            If recordMode.FillRecord Then
                ' Empty names from the row become Nothing, so AccountName and ContactName fall
                ' back to lookups.
                _accountName = dr.GetString("AccountName")
                If _accountName = "" Then _accountName = Nothing
                _contactFullName = dr.GetString("ContactName")
                If _contactFullName = "" Then _contactFullName = Nothing
                Dim cName As New ContactName
                cName.FirstName = dr.GetString("ContactFirstName")
                cName.LastName = dr.GetString("ContactLastName")
                _innerObj.Description = dr.GetString("Description")
                _innerObj.OrderNumber = dr.GetString("OrderNumber")
                _innerObj.OrderDate = dr.GetDateTime("OrderDate")
                _innerObj.Status = dr.GetString("Status")
                _innerObj.TotalAmount = dr.GetDecimal("TotalAmount")
                _innerObj.DiscountRate = dr.GetFloat("DiscountRate")
                _innerObj.TaxRate = dr.GetFloat("TaxRate")
                ' A NULL TotalTaxes column leaves the current value in place.
                If Not dr.IsDBNull("TotalTaxes") Then _innerObj.TotalTaxes = dr.GetDecimal("TotalTaxes")
                _innerObj.TermID = dr.GetGuid("TermID")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
                _creationDate = dr.GetDateTimeUtc("CreationDate")
                _statusName = dr.GetString("StatusName")
                _termName = dr.GetString("TermName")

                _innerObj.StatusID = dr.GetGuid("StatusID")
                _innerObj.ShipmentAndHandling = dr.GetDecimal("ShipmentAndHandling")

                _innerObj.SourceObjectID = dr.GetGuid("SourceObjectID")
                _innerObj.SourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
                _innerObj.SubTotal = dr.GetDecimal("SubTotal")
                _innerObj.Note = dr.GetString("Note")
                ' The contact info is built from the row's contact columns, so after a full fetch
                ' the contact properties need no separate lookup.
                _contact = New ContactInfo(_innerObj.ContactID, cName, dr.GetGuid("ContactOwnerId"), _innerObj.AccountID, dr.GetString("ContactEmail"), dr.GetString("ContactPhone"), dr.GetString("ContactFax"))

                ' Missing names become "", so StatusName and TermName do not look them up again.
                If _statusName Is Nothing Then _statusName = ""
                If _termName Is Nothing Then _termName = ""

                _innerObj.Address = TAddress.Read(dr, "", True, AddressFormatVersion.Version1)

                ' Columns that only some databases have are read only when the matching feature
                ' flag is on.
                If TLeads.Supported Then
                    _innerObj.LeadID = dr.GetGuid("LeadID")
                    _innerObj.LeadSourceID = dr.GetGuid("LeadSourceID")
                End If

                If DatabaseHelper.SUPPORTS_FORMID Then
                    _innerObj.FormID = dr.GetGuid("FormID")
                End If

                ' A NULL cost or commission is stored as -1, which makes Cost and TotalCommission
                ' recompute from the lines on their next read.
                If TOrders.SUPPORTS_COST Then
                    If Not dr.IsDBNull("Cost") Then
                        _innerObj.Cost = dr.GetDecimal("Cost")
                    Else
                        _innerObj.Cost = -1
                    End If
                End If
                If TOrders.SUPPORTS_TOTALCOMMISSION Then
                    If Not dr.IsDBNull("TotalCommission") Then
                        _innerObj.TotalCommission = dr.GetDecimal("TotalCommission")
                    Else
                        _innerObj.TotalCommission = -1
                    End If
                End If

                If TCampaigns.SupportRefs Then
                    _innerObj.CampaignId = dr.GetGuid("CampaignId")
                End If

                ' The extended fields listed in extFields are read from the same row.
                FetchExtendedFields(dr, extFields)

            End If
        Else
            CopyFieldsFrom(obj)
        End If

        MarkOld(True)
    End Sub

    ''' <summary>
    ''' An order number counts as new when no saved sale exists with that number, this order date
    ''' and this contact.
    ''' </summary>
    Protected Overrides Function IsNewUniqueName(ByVal name As String) As Boolean
        Return GetSale(name, OrderDate, ContactId) Is Nothing
    End Function

    ''' <summary>
    ''' Replaces the whole record with a clone of the source's. In ExactCopy the clone's ID and
    ''' dates are kept, and this sale's previous ID is put back only when the clone's ID is empty.
    ''' Other modes restore the previous ID. DifferentInternalIdAndName also makes the order number
    ''' unique. Cached status, term and contact info come along in every mode.
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(ByVal source As Sale, ByVal mode As DuplicateObjectMode)
        Dim id As System.Guid = Me.Id
        With source
            _innerObj = ._innerObj.Clone
            If mode = DuplicateObjectMode.ExactCopy Then
                ' Me.Id now reads the cloned record, so this tests the source's ID.
                If Me.Id = Guid.Empty Then
                    _innerObj.OrderID = id
                End If
                _lastEditDate = ._lastEditDate
                _creationDate = ._creationDate
            Else
                _innerObj.OrderID = id
                If mode = DuplicateObjectMode.DifferentInternalIdAndName Then
                    _innerObj.OrderNumber = FindUniqueCopyName(_innerObj.OrderNumber)
                End If
            End If
            _statusName = ._statusName
            _termName = ._termName
            _contact = ._contact
            FetchExtendedFields(source)
        End With
    End Sub


#End Region

#Region " UpdateChildrenLevel 2 "

    ''' <summary>
    ''' Resolved by GlobalCache from the sale.
    ''' </summary>
    Public ReadOnly Property LeadSourceName() As String
        Get
            Return GlobalCache.Instance.GetLeadSourceName(Me)
        End Get
    End Property

#End Region

#Region " Form Framework "

    Public Property FormID() As Guid
        Get
            Return _innerObj.FormID
        End Get
        Set(ByVal value As Guid)
            If _innerObj.FormID <> value Then
                _innerObj.FormID = value
                PropertyHasChanged("FormID")
            End If
        End Set
    End Property

    Public ReadOnly Property LastEditDate() As Date
        Get
            Return _lastEditDate
        End Get
    End Property

    Public ReadOnly Property CreationDate() As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' modeNew builds blank values for each configured field. With native custom fields, the values
    ''' come from the Orders extension table. Otherwise they come from the detail-data rows for this
    ''' sale, matched to the configured fields.
    ''' </summary>
    Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
        Dim ddfl As ObjectDetailFieldList = GlobalCache.Instance.GetSaleDetailFieldList(False)
        Dim dds As IEnumerable(Of ObjectDetailData) = ddfl.Select(Function(d) New ObjectDetailData(SaleID, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled))
        If modeNew Then
            _detailDatas = New ObjectDetailDatas(dds)
        ElseIf ConnectionManager.CustomFieldsNative Then
            _detailDatas = New ObjectDetailDatas(ddfl, DatabaseHelper.Instance.ReadExtendedFields("Orders", SaleID, ddfl), SaleID, ObjectTypeID.SaleID)
        Else
            Using dr As New SafeExclusiveDataReader(TObjectDetailData.SelectForParent(SaleID))
                _detailDatas = ObjectDetailDatas.GetObjectDetailDatas(dr, ddfl, dds, ObjectTypeID.SaleID)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reads chapter 1 of the document lines; unlike FetchItems, it does not set ParentObject.
    ''' </summary>
    Private Sub FetchCosts()
        Dim fmt As CurrencyFormat = CurrencyFormat.DefaultCurrency
        Using dr As New SafeExclusiveDataReader(TDocumentItems.SelectAllByDocID(SaleID, 1))
            _costs = DocumentItems.GetDocumentItems(dr, fmt)
            _costs.AssignDocument(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Solidifies first so totals and stamps are current when the row is written. Children follow
    ''' with isUpdate set to False.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert() ' create
        SolidifyUpdate(False)
        _innerObj.Insert(Me)

        UpdateChildren(False)
    End Sub

    ''' <summary>
    ''' Sets the account ID before saving, so the row is written under that account.
    ''' </summary>
    Friend Sub Insert(ByVal account As Account)
        _innerObj.AccountID = account.AccountId
        SaveObject()
    End Sub

    Friend Sub Insert(ByVal contact As Contact)
        _innerObj.ContactID = contact.ContactId
        SaveObject()
    End Sub

    ''' <summary>
    ''' The row is written only when the sale's own fields changed. Children always go to
    ''' UpdateChildren.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        SolidifyUpdate(False)
        If MyBase.IsDirty Then
            _innerObj.Update(Me)
        End If

        UpdateChildren(True)
    End Sub

    ''' <summary>
    ''' Assigning through AccountId clears cached account data. MarkOld after the update leaves the
    ''' sale clean.
    ''' </summary>
    Friend Sub Update(ByVal account As Account)
        AccountId = account.AccountId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Friend Sub Update(ByVal contact As Contact)
        ContactId = contact.ContactId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' isUpdate is False on insert. An insert with native custom fields writes the extension table,
    ''' registers no item refresh and refreshes details. An insert without them refreshes both. An
    ''' update with native fields refreshes neither. An update with loaded detail rows refreshes
    ''' details only. Only loaded items, costs and attachments are saved; the second argument to
    ''' Update is True on insert.
    ''' </summary>
    Private Sub UpdateChildren(ByVal isUpdate As Boolean)
        Dim refreshDetails As Boolean = Not isUpdate
        Dim refreshItems As Boolean = Not isUpdate
        If ConnectionManager.CustomFieldsNative Then
            UpdateExtensionTable("Orders", "OrderId")
            refreshItems = False
            If _detailDatas IsNot Nothing Then
                _detailDatas.MarkAsSaved()
            End If
        ElseIf _detailDatas IsNot Nothing Then
            _detailDatas.Update(SaleID)
            refreshDetails = True
        End If
        If _items IsNot Nothing Then
            _items.Update(Me, Not isUpdate)
        End If
        If _costs IsNot Nothing Then
            _costs.Update(Me, Not isUpdate)
        End If
        If _attachments IsNot Nothing Then
            _attachments.SaveObject()
        End If
        ConnectionManager.BatchAccumulator.RegisterUpdateSale(SaleID, refreshItems)

        ' The detail refresh runs on updates, and on inserts when the sale is interactive.
        If IsInteractive OrElse isUpdate Then
            If refreshDetails Then
                FetchExtendedFields(DetailDatas)
                ConnectionManager.BatchAccumulator.Refresh(Me)
            End If
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(SaleID))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria) ' delete
        ' The deletion options come from Settings for the sale object type.
        TOrders.Delete(criteria.SaleId, Settings.DelArgs(ObjectTypeID.SaleID))
    End Sub

    ''' <summary>
    ''' A new sale has no row, so nothing is deleted. After deleting, MarkNew lets a later save
    ''' insert the sale again. The three DeleteSelf overloads differ only in their argument.
    ''' </summary>
    Friend Overloads Sub DeleteSelf(ByVal account As Account)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Friend Overloads Sub DeleteSelf(ByVal contact As Contact)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Friend Overloads Sub DeleteSelf(ByVal saleList As Sales)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub


#End Region

#Region " Child Create/all "

    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

#End Region

#Region " ISerializedTo(Of SaleSearchInfo) "

    ''' <summary>
    ''' Fills only the region: with a sales rep set, the rep's sales region becomes the single
    ''' entry.
    ''' </summary>
    Public Function GetSerializedInfo() As SaleSearchInfo Implements ISerializedTo(Of SaleSearchInfo).GetSerializedInfo
        Dim si As New SaleSearchInfo
        If Me._innerObj.SaleRepID <> Guid.Empty Then
            Dim ui As UserInfo = GlobalCache.Instance.GetUserInfo(_innerObj.SaleRepID)
            si.Region = New Guid() {ui.SalesRegionID}
        End If
        Return si

    End Function

#End Region

    ''' <summary>
    ''' The order number serves as the document number.
    ''' </summary>
    Private ReadOnly Property DocumentNumber() As String Implements IHasDocumentNumber.DocumentNumber
        Get
            Return OrderNumber
        End Get
    End Property

    ''' <summary>
    ''' Read from the contact info, with ContactName.Empty when there is none; the setter stores
    ''' nothing.
    ''' </summary>
    Private Property ContactNameInfo() As ContactName Implements IHasContactName.ContactName
        Get
            EnsureContact()
            If _contact Is Nothing Then
                Return WellaBex.BusinessLayer.ContactName.Empty
            End If
            Return _contact.ContactName
        End Get
        Set(ByVal value As ContactName)
        End Set
    End Property

    ''' <summary>
    ''' Identifies a sale by ID for create, fetch and delete.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public SaleId As Guid

        Public Sub New(ByVal SaleId As Guid)
            Me.SaleId = SaleId
        End Sub
    End Class

    ''' <summary>
    ''' Carries the account for NewSale(accountId) into DataPortal_Create.
    ''' </summary>
    Protected Class RootCriteria
        Public AccountId As Guid

        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class

End Class
