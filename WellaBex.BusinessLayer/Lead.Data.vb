Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla.Data
Imports System.ComponentModel
Imports WellaBex.DAL
Imports WellaBex.IntegrationServices.Outlook

Partial Public Class Lead

#Region " Business Properties and Methods "

#Region "Attributes"

#Region "Main"

    ''' <summary>
    ''' Holds every persisted column. The properties below read and write it directly.
    ''' </summary>
    Private _innerObj As TLeads = New TLeads

    ''' <summary>
    ''' Declared Protected but implementing IOwnerDocument, so code outside the class reaches this
    ''' value only through that interface, for example from the DocumentItems that FetchItems
    ''' assigns to this lead.
    ''' </summary>
    Protected ReadOnly Property CurrentPriceLevelID() As Guid Implements IOwnerDocument.CurrentPriceLevelID
        Get
            ' Leads carry no price level, so document items always see Guid.Empty.
            Return Guid.Empty
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Custom field values. Nothing until DetailDatas, EnsureNewObjectFields, CloneDetailsFrom or
    ''' FetchDetailDatasFromDb fills it. IsValid, IsDirty and UpdateChildren test the field itself
    ''' rather than the property, so checking or saving never starts a load.
    ''' </summary>
    Private _detailDatas As ObjectDetailDatas = Nothing

    ''' <summary>
    ''' Read from the LastEditDate column in FetchObject and copied from a source only in ExactCopy
    ''' mode. Both LastEdit and LastEditDate return this field.
    ''' </summary>
    Private _lastEditDate As Date

    ''' <summary>
    ''' SetDefault sets this to Date.UtcNow for a new lead, and FetchObject reads it from the
    ''' CreationDate column. It is copied from another lead only by ExactCopy.
    ''' </summary>
    Private _creationDate As Date

    ''' <summary>
    ''' Set to True only by the title-only placeholder constructor. No code here sets it back to
    ''' False.
    ''' </summary>
    Private _isLoading As Boolean

    ''' <summary>
    ''' Cache behind GetBoundContact, checked against its ContactId on each use. The ContactID
    ''' setter clears it, and CopyFieldsFrom takes the source's cache.
    ''' </summary>
    Private _contact As ContactInfo

    ''' <summary>
    ''' Cache behind EmployeeName. It is not compared with the current owner id when read, so only
    ''' the OwnerId setter clearing it causes a new lookup.
    ''' </summary>
    Private _employeeUserInfo As UserInfo

    ''' <summary>
    ''' Cache behind OwnerName. Unlike _employeeUserInfo, it is compared with EffectiveOwnerID on
    ''' every read and refetched when the ids differ.
    ''' </summary>
    Private _ownerUserInfo As UserInfo

    ''' <summary>
    ''' Cache behind LeadStageName. The LeadStageID setter clears it, and copies share the source's
    ''' instance.
    ''' </summary>
    Private _leadStage As NamedObject

    ''' <summary>
    ''' Cache behind LeadQualityName, cleared by the LeadQualityID setter and shared with copies in
    ''' the same way as _leadStage.
    ''' </summary>
    Private _leadQuality As NamedObject

#End Region

    ''' <summary>
    ''' Writable so the save path can set the edit time it stores.
    ''' </summary>
    Public Overrides Property LastEdit() As Date
        Get
            Return _lastEditDate
        End Get
        Set(ByVal value As Date)
            ' Stores only the local field: no change event is raised and _innerObj is not touched.
            _lastEditDate = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed through IDetailData so a parent's UpdateChild scan can see a placeholder lead and
    ''' ask for a refetch.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean Implements WellaBex.IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    ''' <summary>
    ''' Returns the same Guid as LeadID. GetIdValue returns this value, and GetLead(Guid) compares
    ''' it with the requested id to detect "not found".
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return LeadID
        End Get
    End Property

    ''' <summary>
    ''' For a new lead this is the UTC time set by SetDefault. For a fetched lead it is the stored
    ''' CreationDate.
    ''' </summary>
    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Free-text match over all text columns, including the formatted address.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        ' Every value here goes to the base ContainsText overload. A column is searchable only if
        ' it appears in this list, so a new text column must be added here as well.
        Return Me.ContainsText(text, _
            _innerObj.Notes, _
            _innerObj.Title, _
            _innerObj.CompanyName, _
            _innerObj.FirstName, _
            _innerObj.PrefixName, _
            _innerObj.MiddleName, _
            _innerObj.LastName, _
            _innerObj.SuffixName, _
            _innerObj.Salutation, _
            _innerObj.Phone, _
            _innerObj.PhoneExt, _
            _innerObj.Email, _
            _innerObj.Mobile, _
            _innerObj.Fax, _
            _innerObj.Address.ToString(), _
            _innerObj.Website)
    End Function

    ''' <summary>
    ''' There is no setter. The id is written only by SetDefault, FetchObject and CopyFieldsFrom.
    ''' </summary>
    Public ReadOnly Property LeadID() As Guid Implements ILeadSubObject.LeadID
        Get
            Return _innerObj.LeadID
        End Get
    End Property

    Public Property Notes() As String
        Get
            Return _innerObj.Notes
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so comparisons and saves never see null.
            ' The other text properties follow the same rule. Change events fire only on a
            ' real change.
            If value Is Nothing Then
                value = String.Empty
            End If
            ' Visual Basic string comparison treats Nothing and "" as equal, so this check and the
            ' conversion above agree on what counts as a change.
            If _innerObj.Notes <> value Then
                _innerObj.Notes = value
                PropertyHasChanged("Notes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Once a contact is bound, the account name is shown instead of the lead's own, marked
    ''' with "* ". Example: account "Alpha" gives "* Alpha".
    ''' </summary>
    Public ReadOnly Property ConvertedCompanyName() As String
        Get
            Dim contact As ContactInfo = GetBoundContact()
            If contact Is Nothing Then
                ' A lead with no ContactID, or one whose ContactID is not in the cached contact
                ' list, shows its own company name without the marker.
                Return CompanyName
            End If
            Return FormatConvertedName(contact.AccountName)
        End Get
    End Property

    Private Shared Function FormatConvertedName(ByVal value As String) As String
        ' Both converted-name properties use this, so the marker is defined in one place.
        ' String.Format turns a Nothing account name into "* ".
        Return String.Format("* {0}", value)
    End Function

    Public ReadOnly Property ConvertedContactName() As String
        Get
            ' Same pattern as ConvertedCompanyName. Unbound leads show FullName built from their
            ' own parts. Bound leads show the contact's name with the marker, for example "* Ann
            ' Lee".
            Dim contact As ContactInfo = GetBoundContact()
            If contact Is Nothing Then
                Return FullName
            End If
            Return FormatConvertedName(contact.ContactFullName)
        End Get
    End Property

    ''' <summary>
    ''' Also used for account matching and for name searches on copies.
    ''' </summary>
    Public Property CompanyName() As String Implements IContactData.CompanyName
        Get
            Return _innerObj.CompanyName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.CompanyName Then
                _innerObj.CompanyName = value
                PropertyHasChanged("CompanyName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting one name part raises only that part's event. Listeners on FullName, ContactName or
    ''' Name are notified only when the ContactName setter is used.
    ''' </summary>
    Public Property PrefixName() As String
        Get
            Return _innerObj.PrefixName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.PrefixName Then
                _innerObj.PrefixName = value
                PropertyHasChanged("PrefixName")
            End If
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return _innerObj.FirstName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.FirstName Then
                _innerObj.FirstName = value
                PropertyHasChanged("FirstName")
            End If
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return _innerObj.MiddleName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.MiddleName Then
                _innerObj.MiddleName = value
                PropertyHasChanged("MiddleName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Built fresh on each read, so changing the returned value does not change the lead until
    ''' it is assigned back.
    ''' </summary>
    Public Property ContactName() As ContactName Implements IHasContactName.ContactName, ILead.ContactName
        Get
            ' Reads through the five part properties, so the object reflects the stored values at
            ' the moment of the read.
            Return New ContactName With {.FirstName = FirstName, _
                                         .LastName = LastName, _
                                         .MiddleName = MiddleName, _
                                         .PrefixName = PrefixName, _
                                         .SuffixName = SuffixName}
        End Get
        Set(ByVal value As ContactName)
            ' All five parts are written together and events are raised only when the whole
            ' name differs.
            Dim current As ContactName = Me.ContactName
            ' Equality is decided by ContactName's <> operator. The parts below are written as
            ' given, without the Nothing-to-empty step of the single-part setters, so a Nothing
            ' part is stored as Nothing.
            If current <> value Then
                ' Writing straight to _innerObj means no per-part setter events fire halfway
                ' through. All events follow once the five parts are in place.
                _innerObj.FirstName = value.FirstName
                _innerObj.LastName = value.LastName
                _innerObj.MiddleName = value.MiddleName
                _innerObj.PrefixName = value.PrefixName
                _innerObj.SuffixName = value.SuffixName
                PropertyHasChanged("FirstName")
                PropertyHasChanged("LastName")
                PropertyHasChanged("ContactName")
                PropertyHasChanged("MiddleName")
                PropertyHasChanged("PrefixName")
                PropertyHasChanged("SuffixName")
                PropertyHasChanged("ContactName")
                PropertyHasChanged("FullName")
            End If
        End Set
    End Property

    Public Property FullName() As String Implements IContactInfo.FullName
        Get
            ' Rebuilt from the five parts with GetFullName on every read. Nothing is cached, so
            ' any part setter changes the result at once.
            Return Me.ContactName.GetFullName()
        End Get
        Set(ByVal value As String)
            ' Parsing fills all five parts, so parts missing from the text become empty on the
            ' lead.
            Me.ContactName = ContactName.ParseFullName(value)
        End Set
    End Property

    ''' <summary>
    ''' Lead.ToString returns this property, and the shared validation rule limits it to 255
    ''' characters.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            ' Validated for length by the shared rule on "Name".
            Return BizUtils.ToString(Me)
        End Get
    End Property

    Public Property LastName() As String
        Get
            Return _innerObj.LastName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.LastName Then
                _innerObj.LastName = value
                PropertyHasChanged("LastName")
            End If
        End Set
    End Property

    Public Property SuffixName() As String
        Get
            Return _innerObj.SuffixName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.SuffixName Then
                _innerObj.SuffixName = value
                PropertyHasChanged("SuffixName")
            End If
        End Set
    End Property

    Public Property Salutation() As String Implements IContactData.Salutation
        Get
            Return _innerObj.Salutation
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Salutation Then
                _innerObj.Salutation = value
                PropertyHasChanged("Salutation")
            End If
        End Set
    End Property

    Public Property Title() As String Implements IContactData.Title
        Get
            Return _innerObj.Title
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Title Then
                _innerObj.Title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EnsureAccount also copies this value into a new account's CompanyPhone, and CreateContact
    ''' copies it into the new contact.
    ''' </summary>
    Public Property Phone() As String Implements IContactData.Phone
        Get
            Return _innerObj.Phone
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Phone Then
                _innerObj.Phone = value
                PropertyHasChanged("Phone")
            End If
        End Set
    End Property

    Public Property PhoneExt() As String Implements IContactData.PhoneExt
        Get
            Return _innerObj.PhoneExt
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.PhoneExt Then
                _innerObj.PhoneExt = value
                PropertyHasChanged("PhoneExt")
            End If
        End Set
    End Property

    Public Property Email() As String Implements IContactData.Email
        Get
            Return _innerObj.Email
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Email Then
                _innerObj.Email = value
                PropertyHasChanged("Email")
            End If
        End Set
    End Property

    Public Property Mobile() As String Implements IContactData.Mobile
        Get
            Return _innerObj.Mobile
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Mobile Then
                _innerObj.Mobile = value
                PropertyHasChanged("Mobile")
            End If
        End Set
    End Property

    Public Property Fax() As String Implements IContactData.Fax
        Get
            Return _innerObj.Fax
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Fax Then
                _innerObj.Fax = value
                PropertyHasChanged("Fax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreateContact and EnsureAccount both read this copy to give the new contact and account the
    ''' lead's address.
    ''' </summary>
    Public Property DefaultAddress() As ContactAddress Implements IHasDefaultAddress.DefaultAddress
        Get
            ' Returns a copy; edits reach the lead only by assigning the value back.
            Dim rv As New ContactAddress(_innerObj.Address)
            Return rv
        End Get
        Set(ByVal value As ContactAddress)
            ' Raises events for every address part, because any part may have changed.
            If Not value.Equals(DefaultAddress) Then
                ' ToDb builds the stored TAddress form, so one assignment replaces every part of
                ' the address at once.
                _innerObj.Address = value.ToDb()
                PropertyHasChanged("Address")
                PropertyHasChanged("Address1")
                PropertyHasChanged("Address2")
                PropertyHasChanged("AddressCity")
                PropertyHasChanged("AddressCountry")
                PropertyHasChanged("AddressCountryName")
                PropertyHasChanged("AddressState")
                PropertyHasChanged("AddressZip")
            End If
        End Set
    End Property

    Public Property AddressZip() As String
        Get
            Return _innerObj.Address.Zip
        End Get
        Set(ByVal value As String)
            ' Because Visual Basic treats Nothing and "" as equal, assigning Nothing over an empty
            ' zip raises no change. Assigning Nothing over "12345" stores Nothing.
            If value <> AddressZip Then
                ' The edited address is assigned back so the record's Address is replaced as a
                ' whole. Unlike the other text setters, these do not turn Nothing into an
                ' empty string.
                Dim address As TAddress = _innerObj.Address
                address.Zip = value
                ' The part is edited on a local copy and then assigned back. If TAddress is a
                ' value type this assignment is what stores the edit. All six address-part setters
                ' follow this read, edit, assign order.
                _innerObj.Address = address
                PropertyHasChanged("AddressZip")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property AddressState() As String
        Get
            Return _innerObj.Address.State
        End Get
        Set(ByVal value As String)
            If value <> AddressState Then
                Dim address As TAddress = _innerObj.Address
                address.State = value
                _innerObj.Address = address
                PropertyHasChanged("AddressState")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property AddressCountryName() As String
        Get
            ' The country name is stored separately from AddressCountry. Setting either one leaves
            ' the other as it was.
            Return _innerObj.Address.CountryName
        End Get
        Set(ByVal value As String)
            If value <> AddressCountryName Then
                Dim address As TAddress = _innerObj.Address
                address.CountryName = value
                _innerObj.Address = address
                PropertyHasChanged("AddressCountryName")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property AddressCountry() As String
        Get
            Return _innerObj.Address.Country
        End Get
        Set(ByVal value As String)
            If value <> AddressCountry Then
                Dim address As TAddress = _innerObj.Address
                address.Country = value
                _innerObj.Address = address
                PropertyHasChanged("AddressCountry")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property Address1() As String
        Get
            Return _innerObj.Address.Address1
        End Get
        Set(ByVal value As String)
            If value <> Address1 Then
                Dim address As TAddress = _innerObj.Address
                address.Address1 = value
                _innerObj.Address = address
                PropertyHasChanged("Address1")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return _innerObj.Address.Address2
        End Get
        Set(ByVal value As String)
            If value <> Address2 Then
                Dim address As TAddress = _innerObj.Address
                address.Address2 = value
                _innerObj.Address = address
                PropertyHasChanged("Address2")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    Public Property AddressCity() As String
        Get
            Return _innerObj.Address.City
        End Get
        Set(ByVal value As String)
            If value <> AddressCity Then
                Dim address As TAddress = _innerObj.Address
                address.City = value
                _innerObj.Address = address
                PropertyHasChanged("AddressCity")
                PropertyHasChanged("Address")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EnsureAccount copies this value to the Website of any account it creates.
    ''' </summary>
    Public Property Website() As String
        Get
            Return _innerObj.Website
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.Website Then
                _innerObj.Website = value
                PropertyHasChanged("Website")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the mode in the last of 16 bytes, with all other bytes zero. Example: mode 3
    ''' gives a Guid whose "n" form ends in "03".
    ''' </summary>
    Private Shared Function ToGuid(ByVal mode As PreferredContactMode) As Guid
        Dim bytes(15) As Byte
        ' CByte is a checked conversion, so a mode value outside 0 to 255 throws OverflowException
        ' instead of being truncated.
        bytes(15) = CByte(mode)
        ' The Guid byte-array constructor needs exactly 16 bytes. Byte 15 is written last in the
        ' "n" string form, which is why ToPreferredContactMode reads the final characters.
        Dim rv As New Guid(bytes)
        Return rv
    End Function

    Public Shared Function CreateNameID(ByVal mode As PreferredContactMode) As NameWithId
        ' Pairs the enum member's name with the same Guid that PreferredContactModeID returns, so
        ' a list built from these values matches that property. An undefined mode's ToString is
        ' its number.
        Dim rv As New NameWithId(mode.ToString(), ToGuid(mode))
        Return rv
    End Function

    Public Property PreferredContactModeID() As Guid
        Get
            Return ToGuid(Me.PreferredContactMode)
        End Get
        Set(ByVal value As Guid)
            ' An id whose last hex digit is not a decimal digit maps to 255.
            Me.PreferredContactMode = ToPreferredContactMode(value).GetValueOrDefault(PreferredContactMode.Any)
        End Set
    End Property

    ''' <summary>
    ''' Reads only the last hex digit. Mode 12 ends in "c" and gives Nothing; mode 16 ends in
    ''' "0" and gives 0. Only modes 0 to 9 read back as themselves.
    ''' </summary>
    Friend Shared Function ToPreferredContactMode(ByVal value As Guid) As PreferredContactMode?
        ' The "n" form has 32 hex digits with no dashes, so index 31 is the final digit. Example:
        ' mode 3 gives a string ending "03", the digit "3" parses, and mode 3 is returned.
        Dim lastDigit As String = value.ToString("n").Substring(31)
        If IsNumeric(lastDigit) Then
            Return CType(CInt(lastDigit), PreferredContactMode)
        End If
        Return Nothing
    End Function

    Public Property PreferredContactMode() As PreferredContactMode
        Get
            ' A NULL column reads as mode 0.
            Return CType(_innerObj.PreferredContactMode.GetValueOrDefault(), PreferredContactMode)
        End Get
        Set(ByVal value As PreferredContactMode)
            ' Compares with the NULL-as-0 reading, so setting mode 0 on a lead whose column is
            ' NULL raises no event and leaves the column NULL.
            If value <> Me.PreferredContactMode Then
                _innerObj.PreferredContactMode = CByte(value)
                PropertyHasChanged("PreferredContactMode")
                ' PreferredContactModeID is derived from this value, so it is notified as well.
                PropertyHasChanged("PreferredContactModeID")
            End If
        End Set
    End Property

    Public Property LeadSourceID() As Guid Implements IHasLeadSource.LeadSourceID
        Get
            ' The setter also notifies LeadSourceName, because GlobalCache resolves that name from
            ' the lead.
            Return _innerObj.LeadSourceID
        End Get
        Set(ByVal value As Guid)
            If value <> _innerObj.LeadSourceID Then
                _innerObj.LeadSourceID = value
                PropertyHasChanged("LeadSourceID")
                PropertyHasChanged("LeadSourceName")
            End If
        End Set
    End Property

    Public Property CampaignID() As Guid
        Get
            Return _innerObj.CampaignID
        End Get
        Set(ByVal value As Guid)
            If value <> _innerObj.CampaignID Then
                _innerObj.CampaignID = value
                PropertyHasChanged("CampaignID")
                ' CampaignName is not cached, so one event is enough for bindings to read the new
                ' name.
                PropertyHasChanged("CampaignName")
            End If
        End Set
    End Property

    Public ReadOnly Property CampaignName() As String
        Get
            ' Looked up in the globally cached campaign list on every read. The lead stores only
            ' the id.
            Return GlobalCache.Instance.GetCampaignList().GetName(CampaignID)
        End Get
    End Property

    Public Property LeadViewModeID() As Leads.ViewModeID
        Get
            ' The stored value is an Integer cast to the enum. Casting does not validate, so any
            ' integer read from the row passes through unchanged.
            Return CType(_innerObj.LeadViewModeID, Leads.ViewModeID)
        End Get
        Set(ByVal value As Leads.ViewModeID)
            If CInt(value) <> _innerObj.LeadViewModeID Then
                _innerObj.LeadViewModeID = CInt(value)
                PropertyHasChanged("LeadViewModeID")
            End If
        End Set
    End Property

    Public Property UniqueExternalID() As String
        Get
            Return _innerObj.UniqueExternalID
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = ""
            End If
            If value <> _innerObj.UniqueExternalID Then
                _innerObj.UniqueExternalID = value
                ' Like the other text columns, Nothing is stored as an empty string.
                PropertyHasChanged("UniqueExternalID")
            End If
        End Set
    End Property

    Public Property AssignedUtc() As Date?
        Get
            Return _innerObj.AssignedUtc
        End Get
        Set(ByVal value As Date?)
            ' Nothing and Date.MinValue count as equal, so switching between them raises no
            ' change. ClosedUtc behaves the same way.
            If value.GetValueOrDefault() <> _innerObj.AssignedUtc.GetValueOrDefault() Then
                ' The value is stored as given, with no conversion of its Date kind. AssignedOn
                ' later treats it as UTC.
                _innerObj.AssignedUtc = value
                PropertyHasChanged("AssignedUtc")
                PropertyHasChanged("AssignedOn")
            End If
        End Set
    End Property

    Public ReadOnly Property AssignedOn() As Date?
        Get
            ' Dates that fail IsValidCrmDate are shown as empty rather than converted to local
            ' time.
            If AssignedUtc.HasValue AndAlso BizUtils.IsValidCrmDate(AssignedUtc.Value) Then
                ' ToLocalTime treats a value of Unspecified kind as UTC, which is how the dates
                ' read by FetchObject with GetDateTime reach the screen.
                Return AssignedUtc.Value.ToLocalTime()
            End If
            Return Nothing
        End Get
    End Property

    Public Property ClosedUtc() As Date?
        Get
            Return _innerObj.ClosedUtc
        End Get
        Set(ByVal value As Date?)
            If value.GetValueOrDefault() <> _innerObj.ClosedUtc.GetValueOrDefault() Then
                _innerObj.ClosedUtc = value
                PropertyHasChanged("ClosedUtc")
                PropertyHasChanged("ClosedOn")
            End If
        End Set
    End Property

    Public ReadOnly Property ClosedOn() As Date?
        Get
            If ClosedUtc.HasValue AndAlso BizUtils.IsValidCrmDate(ClosedUtc.Value) Then
                ' Same conversion as AssignedOn: an empty or invalid ClosedUtc gives Nothing, and
                ' a valid one is returned in local time.
                Return ClosedUtc.Value.ToLocalTime()
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The owner (the assigned employee) under the name the screens and bindings use; same as OwnerId.
    ''' </summary>
    Public Property EmployeeID() As Guid
        Get
            ' Reads OwnerId, so it returns the bound contact's owner whenever one is set.
            Return OwnerId
        End Get
        Set(ByVal value As Guid)
            ' Goes through OwnerId's setter, so it is ignored while a contact is bound.
            OwnerId = value
        End Set
    End Property

    Public Property OwnerId() As Guid Implements WellaBex.CommonData.IHasOwner.OwnerId
        Get
            ' A bound contact's owner overrides the stored owner.
            Dim boundOwnerId As Guid = GetBoundOwnerId()
            If boundOwnerId <> Guid.Empty Then
                Return boundOwnerId
            End If
            ' EmployeeID is the stored column behind the owner. FetchObject reads it, and
            ' GetSerializedInfo sends OwnerId rather than this raw value.
            Return _innerObj.EmployeeID
        End Get
        Set(ByVal value As Guid)
            ' Ignored while a contact is bound, because the owner then follows the contact.
            If OwnerIDUnfixed AndAlso value <> _innerObj.EmployeeID Then
                _innerObj.EmployeeID = value
                ' Cleared so EmployeeName looks up the new owner.
                _employeeUserInfo = Nothing
                ' UpdateDates runs after the new owner is stored, so it can stamp AssignedUtc when
                ' a status is already set. Its own property events fire before the four raised
                ' here.
                UpdateDates()
                PropertyHasChanged("EmployeeID")
                PropertyHasChanged("EmployeeName")
                PropertyHasChanged("OwnerID")
                PropertyHasChanged("OwnerName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False. While it is True, UpdateDates stamps no dates.
    ''' </summary>
    Public Property IsSearchStub As Boolean

    Public Function IsClosedStatus() As Boolean
        ' Checks the current LeadStatusID, which reads a NULL status as Guid.Empty and therefore
        ' as not closed.
        Return IsClosedStatus(LeadStatusID)
    End Function

    ''' <summary>
    ''' Both closed and converted count as closed for ClosedUtc.
    ''' </summary>
    Public Shared Function IsClosedStatus(ByVal leadStatusID As Guid) As Boolean
        ' Only the two fixed status ids count as closed. Guid.Empty and every other id count as
        ' open.
        If leadStatusID = CommonData.ObjectTypeID.LeadStatusID_Closed OrElse CommonData.ObjectTypeID.LeadStatusID_Converted = leadStatusID Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Search stubs get no dates. AssignedUtc is set once, when an owner and a status are both
    ''' present, and never cleared here. ClosedUtc is set on entering a closed status and
    ''' cleared on leaving it.
    ''' </summary>
    Private Sub UpdateDates()
        If Not IsSearchStub Then
            ' OwnerId returns the bound contact's owner when there is one, so a bound lead that
            ' has a status also counts as assigned.
            If Not AssignedUtc.HasValue AndAlso OwnerId <> Guid.Empty AndAlso LeadStatusID <> Guid.Empty Then
                ' Goes through the AssignedUtc setter, which raises the AssignedUtc and AssignedOn
                ' events.
                AssignedUtc = Date.UtcNow
            End If
            If Me.IsClosedStatus() Then
                If Not ClosedUtc.HasValue Then
                    ClosedUtc = Date.UtcNow
                End If
            Else
                ' Example: a lead with ClosedUtc set moves from Closed to any other status.
                ' IsClosedStatus is False, so ClosedUtc becomes Nothing, and returning to Closed
                ' stamps a new time.
                If ClosedUtc.HasValue Then
                    ClosedUtc = Nothing
                End If
            End If
        End If
    End Sub

    Private Function GetBoundOwnerId() As Guid
        ' Guid.Empty covers three cases alike: no ContactID, a contact not in the cache, and a
        ' contact with an empty OwnerID. In all three the lead's own EmployeeID applies.
        Dim contact As ContactInfo = GetBoundContact()
        If contact Is Nothing Then
            Return Guid.Empty
        End If
        Return contact.OwnerID
    End Function

    Public ReadOnly Property EffectiveOwnerID() As Guid
        Get
            ' The result always equals OwnerId, because OwnerId's getter already prefers a
            ' non-empty bound owner over the stored one.
            Dim boundOwnerId As Guid = GetBoundOwnerId()
            If boundOwnerId <> Guid.Empty Then
                Return boundOwnerId
            End If
            Return OwnerId
        End Get
    End Property

    Public ReadOnly Property OwnerIDUnfixed() As Boolean
        Get
            ' The OwnerId setter writes only while this is True. Binding a contact that has an
            ' owner makes the owner read-only through OwnerId and EmployeeID.
            Return GetBoundOwnerId() = Guid.Empty
        End Get
    End Property

    Public ReadOnly Property OwnerName() As String
        Get
            Dim userId As Guid = EffectiveOwnerID
            ' Refetched whenever the effective owner changes. A failed lookup leaves the name
            ' empty rather than throwing.
            If _ownerUserInfo Is Nothing OrElse _ownerUserInfo.Id <> userId Then
                ' Cleared before the lookup, so a failed or skipped lookup can never leave the
                ' previous owner's name in place.
                _ownerUserInfo = Nothing
                If userId <> Guid.Empty Then
                    Try
                        ' An exception from the cache is swallowed. The field stays Nothing, so
                        ' the next read tries again.
                        _ownerUserInfo = GlobalCache.Instance.GetUserInfo(userId)
                    Catch ex As Exception
                    End Try
                End If
            End If
            If _ownerUserInfo Is Nothing Then
                Return ""
            End If
            Return _ownerUserInfo.FullName
        End Get
    End Property

    Public ReadOnly Property EmployeeName() As String
        Get
            ' Cached until the OwnerId setter clears it. A failed lookup yields an empty name.
            If _employeeUserInfo Is Nothing AndAlso OwnerId <> Guid.Empty Then
                Try
                    ' Looks up OwnerId, the same id that OwnerName resolves through
                    ' EffectiveOwnerID.
                    _employeeUserInfo = GlobalCache.Instance.GetUserInfo(OwnerId)
                Catch ex As Exception
                End Try
            End If
            If _employeeUserInfo Is Nothing Then
                Return ""
            End If
            Return _employeeUserInfo.FullName
        End Get
    End Property

    Public Property LeadStageID() As Guid
        Get
            Return _innerObj.LeadStageID
        End Get
        Set(ByVal value As Guid)
            If value <> _innerObj.LeadStageID Then
                _innerObj.LeadStageID = value
                ' Clearing the cache makes the next LeadStageName read look up the new stage.
                _leadStage = Nothing
                PropertyHasChanged("LeadStageID")
                PropertyHasChanged("LeadStageName")
            End If
        End Set
    End Property

    Public ReadOnly Property LeadStageName() As String
        Get
            If _leadStage Is Nothing AndAlso LeadStageID <> Guid.Empty Then
                ' An id that is not in the lead-stage list leaves the cache Nothing, so "" is
                ' returned and the lookup is repeated on the next read.
                _leadStage = GlobalCache.Instance.GetNamedObjects(CommonData.ObjectTypeID.LeadStageID).Find(LeadStageID)
            End If
            If _leadStage Is Nothing Then
                Return ""
            End If
            Return _leadStage.Name
        End Get
    End Property

    Public Property LeadQualityID() As Guid
        Get
            Return _innerObj.LeadQualityID
        End Get
        Set(ByVal value As Guid)
            If value <> _innerObj.LeadQualityID Then
                _innerObj.LeadQualityID = value
                ' Cleared for the same reason as _leadStage, so LeadQualityName resolves the new
                ' id.
                _leadQuality = Nothing
                PropertyHasChanged("LeadQualityID")
                PropertyHasChanged("LeadQualityName")
            End If
        End Set
    End Property

    Public Property LeadStatusID() As Guid
        Get
            ' A NULL status reads as Guid.Empty.
            Return _innerObj.LeadStatusID.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            ' Compares with the NULL-as-empty reading, so assigning Guid.Empty to a lead whose
            ' status is NULL is not a change and leaves the column NULL.
            If value <> LeadStatusID Then
                _innerObj.LeadStatusID = value
                ' Dates are updated before events fire, so listeners see the new ClosedUtc.
                UpdateDates()
                PropertyHasChanged("LeadStatusID")
                PropertyHasChanged("LeadStatus")
            End If
        End Set
    End Property

    Public ReadOnly Property LeadSourceName() As String
        Get
            ' The whole lead is passed to the cache, not just LeadSourceID.
            Return GlobalCache.Instance.GetLeadSourceName(Me)
        End Get
    End Property

    Public ReadOnly Property LeadStatus() As NameWithId
        Get
            ' Resolved through GlobalCache on every read. LeadStatusID's setter raises LeadStatus
            ' so bindings re-read it.
            Return GlobalCache.GetLeadStatus(LeadStatusID)
        End Get
    End Property

    Public ReadOnly Property LeadQualityName() As String
        Get
            If _leadQuality Is Nothing AndAlso LeadQualityID <> Guid.Empty Then
                ' Same lookup-and-retry pattern as LeadStageName, using the lead-quality list.
                _leadQuality = GlobalCache.Instance.GetNamedObjects(CommonData.ObjectTypeID.LeadQualityID).Find(LeadQualityID)
            End If
            If _leadQuality Is Nothing Then
                Return ""
            End If
            Return _leadQuality.Name
        End Get
    End Property

    Public Property ContactID() As Guid
        Get
            ' CreateContact sets this to the new contact's id. From then on owner reads and the
            ' converted names come from that contact.
            Return _innerObj.ContactID
        End Get
        Set(ByVal value As Guid)
            If value <> _innerObj.ContactID Then
                _innerObj.ContactID = value
                ' Owner events are raised too, because the effective owner follows the bound
                ' contact.
                _contact = Nothing
                ' These events are raised because OwnerId and OwnerName resolve through the
                ' contact, and clearing _contact above makes the next read find the new one.
                PropertyHasChanged("ContactID")
                PropertyHasChanged("ContactName")
                PropertyHasChanged("OwnerID")
                PropertyHasChanged("OwnerName")
            End If
        End Set
    End Property

    Private Function GetBoundContact() As ContactInfo
        ' An empty ContactID means unbound, and no cache lookup is made.
        If ContactID = Guid.Empty Then
            Return Nothing
        End If
        ' Re-resolved when the cached contact is for another id. Find may return Nothing, in
        ' which case the lead behaves as unbound.
        If _contact Is Nothing OrElse _contact.ContactId <> ContactID Then
            ' Uses the globally cached contact list. A contact missing from that list leaves the
            ' lead unbound for owner and name purposes.
            _contact = GlobalCache.Instance.GetContactList().Find(ContactID)
        End If
        Return _contact
    End Function

    Public ReadOnly Property BoundContactName() As String
        Get
            Dim contact As ContactInfo = GetBoundContact()
            If contact Is Nothing Then
                ' Unlike the converted-name properties, an unbound lead gives an empty string here
                ' rather than its own name.
                Return ""
            End If
            Return contact.ContactFullName
        End Get
    End Property

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()
        'Add your customized logic to override the method
    End Sub

    Private Sub AddSharedCustomRules()
        'Add your customized logic to override the method
    End Sub

#End Region

    ''' <summary>
    ''' Instance rules come only from AddCustomRules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' Name is limited to 255 characters.
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Name", 255))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        ' Shared rules are registered in this order: the Name length rule first, then any custom
        ' shared rules.
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

    ''' <summary>
    ''' Property collection of detail data objects
    ''' </summary>
    Public ReadOnly Property DetailDatas() As ObjectDetailDatas Implements IHasDetailDatas.DetailDatas
        Get
            ' Loaded on first access. Until then, IsValid and IsDirty ignore custom fields.
            If _detailDatas Is Nothing Then
                ' Nothing is passed here. CopyFrom and Refresh call FetchDetailDatas with a source
                ' lead instead.
                FetchDetailDatas(Nothing)
            End If
            Return _detailDatas
        End Get
    End Property

    Public Overrides Function GetDetails() As IEnumerable(Of IBusinessDetailData)
        ' Reading DetailDatas can trigger the first load, so calling GetDetails may query storage.
        Return Me.DetailDatas.Cast(Of IBusinessDetailData)()
    End Function

#Region "Activities"
    ''' <summary>
    ''' Activities load asynchronously through this container. Activities.Loading is the
    ''' placeholder while the load runs.
    ''' </summary>
    Private _activities As AsyncLoader(Of Activities) = Me.NewAsyncLoader(Of Activities)(Activities.Loading, New Converter(Of Guid, Activities)(AddressOf FetchActivities))

    Public ReadOnly Property Activities() As Activities
        Get
            ' Reading Data goes through the AsyncLoader built with Activities.Loading as its
            ' placeholder and FetchActivities as its loader. GetActivities calls EnsureLoadInSync
            ' first when it needs the loaded list.
            Return Me._activities.Data
        End Get
    End Property

    ''' <summary>
    ''' In-memory checks come first. Only collections not yet loaded are queried, and with
    ''' existence-only fill modes instead of a full load.
    ''' </summary>
    Public Function ActivitiesHasData() As Boolean
        Dim tasks As Tasks
        Dim activities As Activities

        ' DataIfInitialized is Nothing when no load has started. That Nothing is what later
        ' decides whether the database must be queried.
        activities = Me._activities.DataIfInitialized
        If activities IsNot Nothing AndAlso activities.Any() Then
            Return True
        End If

        ' _tasks is the GetTasks cache. Nothing means tasks were never loaded or RefreshActivities
        ' cleared them.
        tasks = Me._tasks
        If tasks IsNot Nothing AndAlso tasks.Any() Then
            Return True
        End If

        'Now if there's a need to hit the database
        If activities Is Nothing AndAlso FetchActivities(Me.LeadID, DataLayer.FillRecordParameters.Exists).Any() Then
            ' The Exists fill mode asks only whether rows exist. The result is not stored in the
            ' loader.
            Return True
        End If

        ' This key-fields result is not kept in _tasks, so a later GetTasks still performs a full
        ' load.
        If tasks Is Nothing AndAlso GetTasks(DataLayer.FillRecordParameters.ExistsWithKeyFields).Any() Then
            Return True
        End If

        ' Example: activities are loaded but empty and _tasks is Nothing. Both in-memory checks
        ' fail, the activities query is skipped, and only the tasks query runs.
        Return False
    End Function

    Protected Overrides Function EnumerateSubCollections() As IEnumerable(Of ICollection)
        Dim rv As New List(Of ICollection)
        ' Only a loaded activities list is listed, so listing never starts a load.
        If Me._activities.Initialized Then rv.Add(Me._activities.Data)
        Return rv
    End Function

    Public ReadOnly Property ActivityLoader() As IAsyncLoader Implements IContactInfo.ActivityLoader
        Get
            ' Exposes the loader itself, so callers such as GetActivities can wait for a load with
            ' EnsureLoadInSync.
            Return Me._activities
        End Get
    End Property

    Public Overrides Sub InvalidateSubCollections()
        ' Only the activities loader is reset. _tasks, _attachments and _detailDatas keep whatever
        ' they hold.
        Me._activities.Reset()
    End Sub

    Private Shared Function FetchActivities(ByVal leadId As Guid) As Activities
        ' This overload is the loader's converter, so loads through the Activities property always
        ' read full records.
        Return FetchActivities(leadId, FillRecordParameters.Full)
    End Function

    Private Shared Function FetchActivities(ByVal leadId As Guid, ByVal fillRecords As FillRecordParameters) As Activities
        Dim rv As Activities
        'NOTE: To prevent deadlock, use lock cross threads for each access to underlying data store
        Using DatabaseHelper.Instance.LockCrossThreads()
            ' The lead id goes in the second slot with the lead object type id, and the first slot
            ' is left empty.
            Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByContact(Guid.Empty, leadId, CType(ObjectTypeID.LeadID, Guid), fillRecords))
                ' GetActivities consumes the reader inside the Using, before it is disposed.
                rv = Activities.GetActivities(dr, fillRecords)
            End Using
            'eagerly load attachments
            If fillRecords.Mode = GetRecordsMode.Default Then
                ' Attachments are loaded eagerly only when the fill mode is Default. Other modes,
                ' such as the existence checks, skip this step.
                rv.EnsureAttachments()
            End If
        End Using
        Return rv
    End Function

#End Region

#Region "Attachments"
    ''' <summary>
    ''' Nothing until Attachments is read while attachment support is on. IsValid, IsDirty and
    ''' UpdateChildren ignore it while it is Nothing.
    ''' </summary>
    Private _attachments As ObjectAttachments

    Public ReadOnly Property Attachments() As ObjectAttachments
        Get
            ' Stays Nothing when attachments are not supported, so callers must handle
            ' Nothing.
            If Me._attachments Is Nothing AndAlso ObjectAttachments.Supported Then
                ' Built for this lead's id and type and filled at once, so the first read costs a
                ' database query.
                Me._attachments = New ObjectAttachments(Me.LeadID, WellaBex.CommonData.ObjectTypeID.LeadID)
                Me._attachments.FetchFromDatabase()
            End If
            Return Me._attachments
        End Get
    End Property

    Public Function AttachmentsHasData() As Boolean
        ' Reading Attachments loads them from the database on first use.
        Dim items As ObjectAttachments = Me.Attachments
        If items Is Nothing Then
            ' Nothing means attachments are not supported, and that is reported the same as having
            ' none.
            Return False
        End If
        Return items.Any()
    End Function

#End Region


#Region "IsValid - IsDirty"

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Collections not yet loaded count as valid.
            If Not MyBase.IsValid OrElse _
               (_detailDatas IsNot Nothing AndAlso Not _detailDatas.IsValid) OrElse _
               Me._attachments IsNot Nothing AndAlso Not Me._attachments.IsValid Then
                ' The base check, loaded custom fields and loaded attachments must all be valid.
                ' Activities take no part in this check.
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' MyBase.IsDirty covers only the lead's own fields. DataPortal_Update uses that alone
            ' to decide whether the row is written.
            If Not MyBase.IsDirty Then
                ' An empty branch means the child is dirty, and control falls through to True.
                If _detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty Then
                ElseIf Me._attachments IsNot Nothing AndAlso Me._attachments.IsDirty Then
                Else
                    ' Reached only when the lead and both loaded children are clean. Activities
                    ' are not checked here.
                    Return False
                End If
            End If

            Return True
        End Get
    End Property

#End Region

    Protected Overrides Function GetIdValue() As Object
        ' CSLA uses this value as the object's identity, and it is the same Guid as LeadID.
        Return Me.Id
    End Function

End Class
