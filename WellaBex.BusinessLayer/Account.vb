' Defines the editable account business object, built on CSLA. Its scalar fields live in one
' `AccountClassInfo` record. Child data (branches, contacts, opportunities, quotations, sales,
' notes, attachments, detail and option fields, types, products and coordinates) is loaded lazily
' on first access. `DataPortal_Fetch` and `Refresh` fill the record through `FetchObject`, which
' marks the object clean. Insert and update write the main row first and then call
' `UpdateChildren`, which saves most child collections only if they were loaded. The address
' properties read and write the primary branch and mirror each value into the billing coordinate.
' `IsDirty` and `IsValid` combine the base object with every child collection that has been
' loaded.
Imports System.Linq.Expressions
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports File = WellaBex.CommonData.File
Imports System.Text
Imports WellaBex.DAL
Imports WellaBex.Integration.Outlook
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.CommonData.DetailFields
Imports Csla
Imports Csla.Data

<Serializable(), ObjectType(KnownObjectType.Account)> _
Partial Public Class Account
    Inherits ClarityObjectCsla(Of Account)
    Implements IAccountInfo, WellaBex.CommonData.IAccountRefObject
    Implements IContactsContainer
    Implements ILeadRefObject
    Implements IOwnerDocument
    Implements IHasOwner
    Implements WellaBex.IDetailData
    Implements IObjectMoniker
    Implements INoteContainer
    Implements IContactTasksContainer
    Implements ISerializedTo(Of AccountFullInfo)

    ''' <summary>
    ''' Conversion to the account type is the identity: the same instance is handed back unchanged.
    ''' </summary>
    Protected Overrides Function CoreConvert() As Account
        Return Me
    End Function

    ''' <summary>
    ''' This method retreives acount information from accounts which belong
    ''' to specific contact.
    ''' Right now it is not clear how to resolve the dispute if any of contacts
    ''' belongs to many different accounts or email has relation to many contacts,
    ''' so only email address is used now for identification.
    ''' </summary>
    Public Shared Function GetAccountID(ByVal info As EmailRecipientInfo) As Guid?
        Return Nothing
    End Function

#Region "Implementation Fields"

    ''' <summary>
    ''' Holds the account's scalar fields. Most private properties below are pass-throughs to it, so
    ''' replacing `_info` (as `CopyFieldsFrom` does) replaces all of them at once, and
    ''' `GetDataObject` builds the database record from it.
    ''' </summary>
    Private _info As AccountClassInfo = AccountClassInfo.Create()
    ''' <summary>
    ''' Starts at local time for a new object. `FetchObject` overwrites it with the UTC value from
    ''' the database, and `CreationDate` converts it back with `ToLocalTime`.
    ''' </summary>
    Private _creation As Date = Date.Now
    ''' <summary>
    ''' Set to `Date.UtcNow` by `UpdateChildren` on every insert or update; `LastEditDate` exposes
    ''' it in local time.
    ''' </summary>
    Private _lastedit As Date = Date.Now
    ''' <summary>
    ''' The loader runs the shared `FetchAttachments` with the account id. Its data is read either
    ''' through the wrapper below or directly in `AttachmentsAsyncHasData`.
    ''' </summary>
    Private _attachmentsAsync As AsyncLoader(Of AccountAttachments, Guid) = Me.NewAsyncLoader(Of AccountAttachments)(AccountAttachments.Loading, AddressOf FetchAttachments)
    Private _objectAttachmentsAsync As AsyncLoader(Of ObjectAttachments, Guid) = Me.NewAsyncLoader(Of ObjectAttachments)(ObjectAttachments.Loading, AddressOf FetchObjectAttachments)
    ''' <summary>
    ''' Field initializers run top to bottom, so both loaders must stay declared above this line.
    ''' Otherwise the wrapper would receive Nothing instead of the loaders.
    ''' </summary>
    Private attachmentsWrapper As IAttachmentsCollectionWrapper = New AttachmentsCollectionWrapper(Of AccountAttachments)(_objectAttachmentsAsync, _attachmentsAsync)
    ''' <summary>
    ''' Caches the loader's data once the `ObjectAttachments` property has waited for it. Only this
    ''' cached copy takes part in `IsDirty` and `IsValid`.
    ''' </summary>
    Private _objectAttachments As ObjectAttachments = Nothing
    ''' <summary>
    ''' Friend so sibling types can see the loaded branches. Nothing means not loaded, and such a
    ''' list is skipped by `IsDirty`, `IsValid` and `UpdateChildren`.
    ''' </summary>
    Friend _branches As Branches = Nothing
    ''' <summary>
    ''' Runs the shared `FetchBranches(Guid)`. The instance `FetchBranches()` copies its result into
    ''' a `Branches` collection owned by this account.
    ''' </summary>
    Private _branchesAsync As AsyncLoader(Of Branches, Guid) = Me.NewAsyncLoader(Of Branches)(Branches.Loading, AddressOf FetchBranches)
    Friend _accountTypes As AccountAccountTypes = Nothing
    Friend _accountProducts As AccountAccountProducts = Nothing
    Private _notes As AccountNotes = Nothing
    ''' <summary>
    ''' Its data is not used directly as the notes list: the `Notes` property builds an
    ''' `AccountNotes` owned by this account and fetches the loaded rows into it.
    ''' </summary>
    Private _notesAsync As AsyncLoader(Of AccountNotes, Guid) = Me.NewAsyncLoader(Of AccountNotes)(AddressOf AccountNotes.Loading, AddressOf FetchNotes)
    Friend _optionDatas As AccountOptionDatas = Nothing
    Private _detailDatas As AccountDetailDatas = Nothing
    Private _tabDatas As AccountTabDatas = Nothing
    ''' <summary>
    ''' Created on first access to `Coords`. It stays Nothing until then, so `UpdateChildren` saves
    ''' coordinates only after something has touched them.
    ''' </summary>
    Private _coords As Coords = Nothing
    ''' <summary>
    ''' Set by a deep solidify: the next save writes types, products and detail values even when
    ''' they did not change.
    ''' </summary>
    Private needSolidify As Boolean
    ''' <summary>
    ''' Cached owner record for the `Owner` display name; the `OwnerId` setter drops it when the id
    ''' changes to a different user.
    ''' </summary>
    Private _owner As UserInfo = Nothing
    Private _contacts As Contacts = Nothing
    Private _opportunities As Opportunities = Nothing
    Private _opportunitiesAsync As AsyncLoader(Of Opportunities, Guid) = Me.NewAsyncLoader(Of Opportunities)(Opportunities.Loading, AddressOf FetchOpportunities)
    Private _quotations As Quotations = Nothing
    Private _quotationsAsync As AsyncLoader(Of Quotations, Guid) = Me.NewAsyncLoader(Of Quotations)(Quotations.Loading, AddressOf FetchQuotations)
    Private _sales As Sales = Nothing
    Private _salesAsync As AsyncLoader(Of Sales, Guid) = Me.NewAsyncLoader(Of Sales)(Sales.Loading, AddressOf FetchSales)
    ''' <summary>
    ''' Child accounts; filled either by the loader or directly by `SetSubs`.
    ''' </summary>
    Private _subs As Accounts = Nothing
    Private _subsAsync As AsyncLoader(Of Accounts, Guid) = Me.NewAsyncLoader(Of Accounts)(Accounts.Loading, AddressOf FetchSubs)
    ''' <summary>
    ''' Filled on first read of `Relationships`; also used by `FetchContacts` through its own
    ''' separate database read.
    ''' </summary>
    Private _relationships As Relationships = Nothing
    Private _contactsAsync As AsyncLoader(Of Contacts, Guid) = Me.NewAsyncLoader(Of Contacts)(Contacts.Loading, AddressOf FetchContacts)

    ''' <summary>
    ''' The account id lives inside `_info`, so `CloneWithNewID` and the `DataPortal_Create`
    ''' overload can change it without touching any other field.
    ''' </summary>
    Private Property _accountId() As Guid
        Get
            Return _info.AccountID
        End Get
        Set(ByVal value As Guid)
            _info.AccountID = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also raises a change for `LeadSourceName`, because that name is looked up from
    ''' the cache by this id on every read.
    ''' </summary>
    Public Property LeadSourceID() As Guid Implements IHasLeadSource.LeadSourceID
        Get
            Return _info.LeadSourceID
        End Get
        Set(ByVal value As Guid)
            If _info.LeadSourceID = value Then
                Return
            End If
            _info.LeadSourceID = value
            PropertyHasChanged("LeadSourceID")
            PropertyHasChanged("LeadSourceName")
        End Set
    End Property

    ''' <summary>
    ''' The value of a null price level from `RefreshFromCommon` arrives here as `Guid.Empty`.
    ''' </summary>
    Public Property PriceLevelID() As Guid
        Get
            Return _info.PriceLevelID
        End Get
        Set(ByVal value As Guid)
            If _info.PriceLevelID = value Then
                Return
            End If
            _info.PriceLevelID = value
            PropertyHasChanged("PriceLevelID")
        End Set
    End Property

    ''' <summary>
    ''' Not stored: each read asks the global cache for the name, so it follows `LeadSourceID`
    ''' immediately.
    ''' </summary>
    Public ReadOnly Property LeadSourceName() As String
        Get
            Return GlobalCache.Instance.GetLeadSourceName(Me)
        End Get
    End Property

    ''' <summary>
    ''' The descriptors come from the shared cached field list, not from this account's loaded
    ''' detail data.
    ''' </summary>
    Public Overrides ReadOnly Property FieldDescriptors() As System.Collections.Generic.IEnumerable(Of IDescriptorInfo)
        Get
            Return GlobalCache.Instance.GetAccountDetailFieldList().Cast(Of IDescriptorInfo)
        End Get
    End Property

    ''' <summary>
    ''' Forces every contact's activity loader to finish synchronously and concatenates the results
    ''' in contact order. Reading `Contacts` here also loads the contact list if it is not loaded
    ''' yet.
    ''' </summary>
    Public Function GetAllActivities() As Object()
        Dim list As New List(Of Object)
        For Each accountContact As Contact In Me.Contacts
            accountContact._activities.EnsureLoadInSync()
            list.AddRange(accountContact._activities.Data.ToArray())
        Next
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Same flow as `GetAllActivities`, but over each contact's task loader; no filter by account
    ''' is applied here, unlike `EnsureActivitiesCollection`.
    ''' </summary>
    Public Function GetAllTasks() As Object()
        Dim list As New List(Of Object)
        For Each accountContact As Contact In Me.Contacts
            accountContact._tasks.EnsureLoadInSync()
            list.AddRange(accountContact._tasks.Data.ToArray())
        Next
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Each of these accessors goes through the corresponding property, so the collection is loaded
    ''' synchronously on first call.
    ''' </summary>
    Public Function GetAllNotes() As Object()
        Return Me.Notes.ToArray()
    End Function

    Public Function GetAllOpportunities() As Object()
        Return Me.Opportunities.ToArray()
    End Function

    Public Function GetAllQuotations() As Object()
        Return Me.Quotations.ToArray()
    End Function

    Public Function GetAllSales() As Object
        Return Me.Sales.ToArray()
    End Function

    Private Property _companyPhone() As String
        Get
            Return _info.CompanyPhone
        End Get
        Set(ByVal value As String)
            _info.CompanyPhone = value
        End Set
    End Property

    Private Property _description() As String
        Get
            Return _info.Description
        End Get
        Set(ByVal value As String)
            _info.Description = value
        End Set
    End Property

    ''' <summary>
    ''' Written only by `FetchObject`, and only when the schema supports the account-number column;
    ''' otherwise it keeps the value `_info` was created with.
    ''' </summary>
    Public Property AccountNumber() As String
        Get
            Return _info.AccountNumber
        End Get
        Private Set(ByVal Value As String)
            _info.AccountNumber = Value
        End Set
    End Property

    Private Property _industryId() As Guid
        Get
            Return _info.IndustryID
        End Get
        Set(ByVal value As Guid)
            _info.IndustryID = value
        End Set
    End Property

    Private Property _isShared() As Boolean
        Get
            Return _info.IsShared
        End Get
        Set(ByVal value As Boolean)
            _info.IsShared = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable: no value means no owner was stored, and the `OwnerId` getter then falls back to
    ''' `_defaultOwnerId` and then to the current user.
    ''' </summary>
    Private Property _OwnerID() As Guid?
        Get
            Return _info.OwnerId
        End Get
        Set(ByVal value As Guid?)
            _info.OwnerId = value
        End Set
    End Property
    Private Property _OwnershipID() As Guid
        Get
            Return _info.OwnershipID
        End Get
        Set(ByVal value As Guid)
            _info.OwnershipID = value
        End Set
    End Property
    Private Property _parentID() As Guid
        Get
            Return _info.ParentID
        End Get
        Set(ByVal value As Guid)
            _info.ParentID = value
        End Set
    End Property
    Private Property _website() As String
        Get
            Return _info.Website
        End Get
        Set(ByVal value As String)
            _info.Website = value
        End Set
    End Property

    ''' <summary>
    ''' Has list of sub collections that hold child objects.
    ''' </summary>
    Protected Overrides Function EnumerateSubCollections() As System.Collections.Generic.IEnumerable(Of System.Collections.ICollection)
        ' Entries for collections that were never loaded are added as Nothing. These are the same
        ' collections `InvalidateSubCollections` clears.
        Dim colList As New List(Of System.Collections.ICollection)

        colList.Add(Me._contacts)
        colList.Add(Me._opportunities)
        colList.Add(Me._quotations)
        colList.Add(Me._sales)
        colList.Add(Me._subs)

        Return colList
    End Function

    ''' <summary>
    ''' Invalidates sub collections that hold child objects.
    ''' </summary>
    Public Overrides Sub InvalidateSubCollections()
        ' Only the cached references are cleared. The next read of `Contacts`, `Opportunities`,
        ' `Quotations`, `Sales` or `Subs` takes the data again from its async loader.
        Me._contacts = Nothing
        Me._opportunities = Nothing
        Me._quotations = Nothing
        Me._sales = Nothing
        Me._subs = Nothing
    End Sub

    Public ReadOnly Property Relationships() As Relationships
        Get
            If _relationships Is Nothing Then
                ' Passes `IsNew` so the relationship collection knows whether the account exists
                ' in the database; the result is cached until the object is discarded.
                _relationships = Relationships.FetchFromDatabase(Me.AccountId, ObjectTypeID.AccountID, IsNew)
            End If
            Return _relationships
        End Get
    End Property

    Public Function RelationshipsHasData() As Boolean
        ' Reading `Relationships` loads and caches the collection, so this check costs a database
        ' read the first time.
        Return Relationships.Any()
    End Function


#End Region

#Region "Business Properties"

    ''' <summary>
    ''' Exposed read-only; the id changes only through fetch, create, insert or clone paths inside
    ''' this class.
    ''' </summary>
    Public ReadOnly Property AccountId() As Guid Implements IAccountInfo.AccountId, WellaBex.CommonData.IAccountRefObject.AccountId
        Get
            Return _accountId
        End Get
    End Property

    ''' <summary>
    ''' Nothing is turned into an empty string so the comparison and `EnsureName` work on a real
    ''' value. `EnsureName` rebuilds `Name` from `CoreName` and `BranchName`, which is why two
    ''' change notifications are raised.
    ''' </summary>
    Public Property CoreName() As String
        Get
            Return _info.CoreName
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then
                value = String.Empty
            End If
            If _info.CoreName = value Then
                Return
            End If
            _info.CoreName = value
            _info.EnsureName()
            ' The Name changes with the Core Name.
            PropertyHasChanged("CoreName")
            PropertyHasChanged("Name")
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the `CoreName` setter: after normalising Nothing, `EnsureName` recombines the two
    ''' parts into `Name`.
    ''' </summary>
    Public Property BranchName() As String
        Get
            Return _info.BranchName
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then
                value = String.Empty
            End If
            If _info.BranchName = value Then
                Return
            End If
            _info.BranchName = value
            _info.EnsureName()
            ' The Name changes with the Branch Name.
            PropertyHasChanged("BranchName")
            PropertyHasChanged("Name")
        End Set
    End Property

    ''' <summary>
    ''' No setter: `Name` changes only through `CoreName` or `BranchName` and `EnsureName`, or when
    ''' `_info` is replaced.
    ''' </summary>
    <LocalizedDisplayName("Account Name")> _
    Public ReadOnly Property Name() As String
        Get
            Return _info.Name
        End Get
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create Company name &
    ''' Default Address Book Entry with the new value
    ''' </summary>
    Public Property CompanyPhone() As String
        Get
            ' Reads straight from `_info`; the summary's mention of updating other records does
            ' not happen in this getter.
            Return _companyPhone
        End Get
        Set(ByVal value As String)
            ' The value is passed through `BizUtils.AdjustValue` with a limit of 32 before it is
            ' compared, so an input that adjusts to the stored value raises no change.
            BizUtils.AdjustValue(value, 32)
            If _companyPhone = value Then
                Return
            End If
            _companyPhone = value
            PropertyHasChanged("CompanyPhone")
        End Set
    End Property

    ''' <summary>
    ''' Local-time view of `_creation`; `Creation` below returns the raw stored value.
    ''' </summary>
    Public Overrides ReadOnly Property CreationDate() As Date
        Get
            Return _creation.ToLocalTime()
        End Get
    End Property

    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creation
        End Get
    End Property

    Public Overrides ReadOnly Property LastEditDate() As Date
        Get
            Return _lastedit.ToLocalTime()
        End Get
    End Property

    ''' <summary>
    ''' The setter assigns without `PropertyHasChanged`, so setting `LastEdit` does not mark the
    ''' account dirty through this property.
    ''' </summary>
    Public Overrides Property LastEdit() As Date
        Get
            Return _lastedit
        End Get
        Set(ByVal Value As Date)
            _lastedit = Value
        End Set
    End Property

    Public Property Website() As String
        Get
            Return _website
        End Get
        Set(ByVal value As String)
            ' Adjusted with a limit of 255 before the comparison, the same way `CompanyPhone` uses
            ' 32.
            BizUtils.AdjustValue(value, 255)
            If _website = value Then
                Return
            End If
            _website = value
            PropertyHasChanged("Website")
        End Set
    End Property

    ''' <summary>
    ''' Stored in `_info` and written back with the main row; the setter returns early on an equal
    ''' id so no change is raised.
    ''' </summary>
    Public Property OwnershipId() As Guid
        Get
            Return _OwnershipID
        End Get
        Set(ByVal Value As Guid)
            If _OwnershipID = Value Then
                Return
            End If
            _OwnershipID = Value
            PropertyHasChanged("OwnershipId")
        End Set
    End Property

    Private Property _country() As String
        Get
            Return _info.Country
        End Get
        Set(ByVal value As String)
            _info.Country = value
        End Set
    End Property

    Private Property _countryName As String
        Get
            Return _info.CountryName
        End Get
        Set(ByVal value As String)
            _info.CountryName = value
        End Set
    End Property

    ''' <summary>
    ''' The getter builds a new `CountryInfo` on each read. The setter assigns `Country` before
    ''' `CountryName`, so the name comparison runs against the cache lookup for the new code.
    ''' </summary>
    Public Property CountryInfo() As CountryInfo
        Get
            Return New CountryInfo With {.Code = Country, .Name = CountryName}
        End Get
        Set(ByVal value As CountryInfo)
            Country = value.Code
            CountryName = value.Name
        End Set
    End Property

    <LocalizedDisplayName("Country")>
    Public Property CountryName() As String
        Get
            ' The cache resolves the name from the country code, with the stored `_countryName`
            ' passed as the second argument.
            Return GlobalCache.Instance.GetCountryName(Country, _countryName)
        End Get
        Set(ByVal value As String)
            ' The billing coordinate is updated before the equality check, so it receives the
            ' value even when the account field is unchanged. A coordinate is auto-created only
            ' for a non-empty value.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.CountryName = value
            End If
            ' The comparison uses the looked-up `CountryName`, not `_countryName`. If the cache
            ' already maps the current code to this name, nothing is stored and no change is
            ' raised.
            If value = CountryName Then
                Return
            End If
            _countryName = value
            PropertyHasChanged("CountryName")
        End Set
    End Property

    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            ' As with `CountryName`, the coordinate is written first; a change to the code also
            ' raises `CountryName` because that name is derived from the code.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.Country = value
            End If
            If value = _country Then
                Return
            End If
            _country = value
            PropertyHasChanged("Country")
            PropertyHasChanged("CountryName")
        End Set
    End Property

    ''' <summary>
    ''' Plain guarded setter; the value is written with the main row by `GetDataObject`.
    ''' </summary>
    Public Property IndustryId() As System.Guid
        Get
            Return _industryId
        End Get
        Set(ByVal Value As Guid)
            If _industryId = Value Then
                Return
            End If
            _industryId = Value
            PropertyHasChanged("IndustryId")
        End Set
    End Property

    ''' <summary>
    ''' Setup owner id while migrating. Do not use this method for other purpose.
    ''' </summary>
    Public Sub SetDefaultOwnerId(ByVal defaultId As Guid, ByVal innerId As Guid?)
        ' Sets the fallback owner and the stored owner directly, with no change notification.
        ' `_defaultOwnerId` is consulted only when `_OwnerID` has no value.
        _defaultOwnerId = defaultId
        _OwnerID = innerId
    End Sub

    ''' <summary>
    ''' Read/Write. Identifies the Owner of the Account
    ''' </summary>
    Private _defaultOwnerId As Guid?
    ''' <summary>
    ''' The getter uses a fallback chain. With `_OwnerID` set it returns that value. Otherwise it
    ''' returns `_defaultOwnerId`, and if that is also unset it returns `ConnectionManager.UserId`.
    ''' </summary>
    Public Property OwnerId() As Guid Implements IHasOwner.OwnerId
        Get
            Return Me._OwnerID.GetValueOrDefault(_defaultOwnerId.GetValueOrDefault(ConnectionManager.UserId))
        End Get
        Set(ByVal value As Guid)
            If _OwnerID <> value Then
                ' do not clean the owner if IDs are matched
                If _owner IsNot Nothing AndAlso _owner.Id <> value Then
                    _owner = Nothing
                End If
                Me._OwnerID = value
                PropertyHasChanged("OwnerId")
                PropertyHasChanged("Owner")
            End If
        End Set
    End Property

    ''' <summary>
    ''' An unset `_OwnerID` is not equal to `Guid.Empty`, so it falls through and shows the name of
    ''' the fallback owner resolved by `OwnerId`. Only an explicit empty id yields an empty string.
    ''' </summary>
    Public ReadOnly Property Owner() As String
        Get
            If Me._OwnerID.Equals(Guid.Empty) Then
                Return ""
            End If
            If _owner Is Nothing Then
                ' The user record is cached in `_owner`. A cache miss yields an empty name now,
                ' and the lookup is retried on the next read.
                _owner = UserInfo.GetUserInfoFromCache(OwnerId)
            End If
            If _owner Is Nothing Then
                Return ""
            End If
            Return _owner.FullName
        End Get
    End Property


    ''' <summary>
    ''' Takes effect only while the account is new; for a saved account the call is silently
    ''' ignored. `Insert` and `Update` set `_parentID` directly instead.
    ''' </summary>
    Public Sub SetParent(ByVal newId As Guid)
        If Me.IsNew Then
            Me._parentID = newId
            PropertyHasChanged("ParentId")
        End If
    End Sub

    Public ReadOnly Property ParentId() As Guid
        Get
            Return Me._parentID
        End Get
    End Property

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()
    End Sub




#End Region

#Region "Lazy Loaded Objects"

    ''' <summary>
    ''' Loads through `FetchBranches()`, which gives a new account an empty collection without
    ''' reading the database.
    ''' </summary>
    Public ReadOnly Property Branches() As Branches
        Get
            If Me._branches Is Nothing Then
                FetchBranches()
            End If
            Return Me._branches
        End Get
    End Property

    Public Function BranchesHasData() As Boolean
        ' The primary branch carries the account's own address fields (see `Address1`), so only
        ' the extra, non-primary branches count as data.
        Return Branches().Any(Function(b) Not b.Primary)
    End Function

    ''' <summary>
    ''' Nothing is stored as an empty string, so a Nothing assignment to an empty description raises
    ''' no change.
    ''' </summary>
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            If _description = value Then
                Return
            End If
            _description = value
            PropertyHasChanged("Description")
        End Set
    End Property

    Public Property IsShared() As Boolean
        Get
            Return Me._isShared
        End Get
        Set(ByVal Value As Boolean)
            If Me._isShared = Value Then
                Return
            End If
            Me._isShared = Value
            PropertyHasChanged("IsShared")
        End Set
    End Property

    ''' <summary>
    ''' No value means the permissions have not been read yet; `UpdateChildren` writes them back
    ''' only when this holds a value.
    ''' </summary>
    Private _sharedPermissions As SharedPermissionIds?

    Public Property SharedWith() As SharedPermissionIds
        Get
            If Not _sharedPermissions.HasValue Then
                ' Read once per object from the object permissions of this account.
                _sharedPermissions = ObjectPermissions.ReadForObject(Me.AccountId, ObjectTypeID.AccountID, False).SharedPermissions
            End If
            Return _sharedPermissions.Value
        End Get
        Set(ByVal value As SharedPermissionIds)
            ' Until the permissions have been read, any assignment is stored and raises a change,
            ' even if it equals what is in the database.
            If _sharedPermissions.HasValue Then
                If _sharedPermissions.Value.Equals(value) Then
                    Return
                End If
            End If
            _sharedPermissions = value
            PropertyHasChanged("SharedWith")
        End Set
    End Property

    ''' <summary>
    ''' Unlike most children there is no async loader: the first read queries the types for
    ''' `_accountId` synchronously, and it does so for a new account too.
    ''' </summary>
    Public ReadOnly Property AccountTypes() As AccountAccountTypes
        Get
            If _accountTypes Is Nothing Then
                FetchAccountTypes()
            End If
            Return _accountTypes
        End Get
    End Property

    ''' <summary>
    ''' Same synchronous first-read load as `AccountTypes`, over the product assignments.
    ''' </summary>
    Public ReadOnly Property AccountProducts() As AccountAccountProducts
        Get
            If _accountProducts Is Nothing Then
                FetchAccountProducts()
            End If
            Return _accountProducts
        End Get
    End Property

    ''' <summary>
    ''' Reading `DetailDatas` loads or resets the detail values on first call.
    ''' </summary>
    Public Overrides Function GetDetails() As System.Collections.Generic.IEnumerable(Of WellaBex.IBusinessDetailData)
        Return Me.DetailDatas.Cast(Of IBusinessDetailData)()
    End Function

    Public ReadOnly Property OptionDatas() As AccountOptionDatas
        Get
            If Me._optionDatas Is Nothing Then
                FetchOptionDatas()
            End If
            Return Me._optionDatas
        End Get
    End Property

    ''' <summary>
    ''' Loads the option data on first call and reports True at the first entry whose `Data` is not
    ''' null or empty.
    ''' </summary>
    Public Function OptionDatasHasData() As Boolean
        For Each optData As AccountOptionData In Me.OptionDatas
            If Not String.IsNullOrEmpty(optData.Data) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region "Settings & Detail Fields"

    ''' <summary>
    ''' Loaded by `FetchDetailDatas`, which resets to empty values for a new account and otherwise
    ''' reads from the extension table or the detail table.
    ''' </summary>
    Public ReadOnly Property DetailDatas() As AccountDetailDatas
        Get
            If Me._detailDatas Is Nothing Then
                FetchDetailDatas()
            End If
            Return Me._detailDatas
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public properties, so enumerating loads detail data, option data, branches,
    ''' products and types if they were not loaded yet. Products and types are added as whole
    ''' collections, not item by item.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As IEnumerable(Of System.ComponentModel.IEditableObject)
        Dim list As New List(Of System.ComponentModel.IEditableObject)
        list.AddRange(DetailDatas.OfType(Of System.ComponentModel.IEditableObject)())
        list.AddRange(OptionDatas.OfType(Of System.ComponentModel.IEditableObject)())
        list.AddRange(Branches.OfType(Of System.ComponentModel.IEditableObject)())
        list.Add(Me.AccountProducts)
        list.Add(Me.AccountTypes)
        Return list
    End Function

    ''' <summary>
    ''' Loaded synchronously on first read, with no async loader.
    ''' </summary>
    Public ReadOnly Property TabDatas() As AccountTabDatas
        Get
            If Me._tabDatas Is Nothing Then
                FetchTabDatas()
            End If
            Return Me._tabDatas
        End Get
    End Property

#End Region

#Region "Child Lists"

    ''' <summary>
    ''' Blocks until the contact loader finishes, then caches its data in `_contacts`, the list that
    ''' `UpdateChildren`, `IsDirty` and `CanBeDeletedNow` see.
    ''' </summary>
    Public ReadOnly Property Contacts() As Contacts
        Get
            If Me._contacts Is Nothing Then
                Me._contactsAsync.EnsureLoadInSync()
                _contacts = _contactsAsync.Data
            End If
            Return Me._contacts
        End Get
    End Property

    Public ReadOnly Property Opportunities() As Opportunities
        Get
            If Me._opportunities Is Nothing Then
                Me._opportunitiesAsync.EnsureLoadInSync()
                Me._opportunities = Me._opportunitiesAsync.Data
            End If
            Return Me._opportunities
        End Get
    End Property

    ''' <summary>
    ''' Does not wait: it returns the cached list when present, otherwise whatever the loader
    ''' currently exposes as `Data`, and it does not fill `_opportunities`.
    ''' </summary>
    Public ReadOnly Property OpportunitiesAsync() As Opportunities
        Get
            If Me._opportunities IsNot Nothing Then
                Return Me._opportunities
            End If
            Return Me._opportunitiesAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' When the list is not cached, a separate query with `ExistsWithKeyFields` answers the
    ''' question without loading or caching the full list.
    ''' </summary>
    Public Function OpportunitiesAsyncHasData() As Boolean
        If _opportunities Is Nothing Then
            Return FetchOpportunities(AccountId, FillRecordParameters.ExistsWithKeyFields).Any()
        End If
        Return _opportunities.Any()
    End Function

    ''' <summary>
    ''' Synchronous load like `Opportunities`; once cached, `SalesAsync` returns the same instance.
    ''' </summary>
    Public ReadOnly Property Sales() As Sales
        Get
            If Me._sales Is Nothing Then
                Me._salesAsync.EnsureLoadInSync()
                Me._sales = Me._salesAsync.Data
            End If
            Return Me._sales
        End Get
    End Property

    Public ReadOnly Property SalesAsync() As Sales
        Get
            If Me._sales IsNot Nothing Then
                Return Me._sales
            End If
            Return Me._salesAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Same rule as `OpportunitiesAsyncHasData`: a light existence query when nothing is cached,
    ''' otherwise the cached list.
    ''' </summary>
    Public Function SalesAsyncHasData() As Boolean
        If _sales Is Nothing Then
            Return FetchSales(AccountId, FillRecordParameters.ExistsWithKeyFields).Any()
        End If
        Return _sales.Any()
    End Function

    ''' <summary>
    ''' Waits for the quotation loader and caches the result, so later edits are saved by
    ''' `UpdateChildren`.
    ''' </summary>
    Public ReadOnly Property Quotations() As Quotations
        Get
            If Me._quotations Is Nothing Then
                Me._quotationsAsync.EnsureLoadInSync()
                Me._quotations = Me._quotationsAsync.Data
            End If
            Return Me._quotations
        End Get
    End Property

    Public ReadOnly Property QuotationsAsync() As Quotations
        Get
            If Me._quotations IsNot Nothing Then
                Return Me._quotations
            End If
            Return Me._quotationsAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Uses the cached list when present; otherwise runs the key-fields query, whose result is
    ''' discarded.
    ''' </summary>
    Public Function QuotationsAsyncHasData() As Boolean
        If _quotations Is Nothing Then
            Return FetchQuotations(AccountId, FillRecordParameters.ExistsWithKeyFields).Any()
        End If
        Return _quotations.Any()
    End Function

    ''' <summary>
    ''' Replaces any loaded child accounts with the given set and sets their parent, so `Subs` will
    ''' not consult the loader afterwards.
    ''' </summary>
    Friend Sub SetSubs(ByVal parentObject As IHasId, ByVal subAccounts As IEnumerable(Of Account))
        Me._subs = New Accounts(subAccounts, True)
        Me._subs.ParentObject = parentObject
    End Sub

    ''' <summary>
    ''' Lists loaded by `FetchSubs` carry an `IdWrapper` parent and keep it. Only a list without any
    ''' parent is pointed at this account.
    ''' </summary>
    Public ReadOnly Property Subs() As Accounts
        Get
            If Me._subs Is Nothing Then
                Me._subsAsync.EnsureLoadInSync()
                Me._subs = Me._subsAsync.Data
            End If
            If Me._subs.ParentObject Is Nothing Then
                Me._subs.ParentObject = Me
            End If
            Return Me._subs
        End Get
    End Property

    Public Function SubsHasData() As Boolean
        ' Reading `Subs` waits for the child-account load on first call.
        Return Subs.Any()
    End Function


    ''' <summary>
    ''' The notes collection is owned by this account. A new account gets an empty collection with
    ''' no database read; otherwise the loaded rows are fetched into it.
    ''' </summary>
    Public ReadOnly Property Notes() As AccountNotes
        Get
            If Me._notes Is Nothing Then
                _notes = New AccountNotes(Me)
                If Not Me.IsNew Then
                    Me._notesAsync.EnsureLoadInSync()
                    _notes.Fetch(Me._notesAsync.Data)
                End If
            End If
            Return Me._notes
        End Get
    End Property

    Public ReadOnly Property NotesAsync() As AccountNotes
        Get
            If Me._notes IsNot Nothing Then
                Return Me._notes
            End If
            Return Me._notesAsync.Data
        End Get
    End Property

    Public Function NotesAsyncHasData() As Boolean
        If _notes Is Nothing Then
            Return FetchNotes(AccountId, FillRecordParameters.ExistsWithKeyFields).Any()
        End If
        Return _notes.Any()
    End Function

    ''' <summary>
    ''' Inspects only contacts whose activity or task loader is already initialized, so no contact
    ''' data is loaded here. If none of those has data, the database existence checks for the
    ''' account decide.
    ''' </summary>
    Public Function AllActivitiesHasData() As Boolean
        If _contacts IsNot Nothing Then
            For Each accountContact In _contacts
                If accountContact.ActivityLoader.Initialized AndAlso accountContact.Activities.Any() Then
                    Return True
                End If
                If accountContact.TaskLoader.Initialized AndAlso accountContact.Tasks.Any() Then
                    Return True
                End If
            Next
        End If
        ' _allActivities are loaded demand - thus check account activities/tasks in
        ' database
        Return TActivities.AnyForAccount(AccountId) OrElse TTasks.AnyForAccount(AccountId)
    End Function

    ''' <summary>
    ''' Kept across calls so bound views hold on to one list instance while
    ''' `EnsureActivitiesCollection` adds and removes items in place.
    ''' </summary>
    Private allActivitiesCollection As System.ComponentModel.BindingList(Of Object)

    ''' <summary>
    ''' Rebuilds the merged list from the contacts of this account. Tasks are kept only when their
    ''' own `AccountId` matches, while activities are taken as they are. For example, if the list
    ''' holds A and B and the contacts now yield B and C, then C is appended and A removed, leaving
    ''' B, C.
    ''' </summary>
    Private Function EnsureActivitiesCollection() As ComponentModel.BindingList(Of Object)
        ' BindingList keeps the position in list on sorting.
        ' Other types such as list, hashtable don't keep position in list when an object is added-deleted-added.
        If allActivitiesCollection Is Nothing Then
            allActivitiesCollection = New ComponentModel.BindingList(Of Object)
        End If

        Dim accountContacts As Contacts
        Dim newList As New List(Of Object)
        accountContacts = Me.Contacts
        If accountContacts IsNot Nothing Then
            For Each accountContact In accountContacts
                If accountContact.AccountId = Me.AccountId Then
                    ' The account's permission to fetch data is passed on to each matching contact
                    ' before its tasks and activities are read.
                    If Me.OkToDataFetch Then
                        accountContact.OkToDataFetch = True
                    End If
                    Dim contactTasks = accountContact.Tasks
                    If contactTasks IsNot Nothing Then
                        For Each accountTask In contactTasks
                            If accountTask.AccountId = Me.AccountId Then
                                newList.Add(accountTask)
                                If Not allActivitiesCollection.Contains(accountTask) Then
                                    allActivitiesCollection.Add(accountTask)
                                End If
                            End If
                        Next
                    End If
                    Dim contactActivities = accountContact.Activities
                    If contactActivities IsNot Nothing Then
                        For Each accountActivity In contactActivities
                            newList.Add(accountActivity)
                            If Not allActivitiesCollection.Contains(accountActivity) Then
                                allActivitiesCollection.Add(accountActivity)
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' `ToArray` takes a snapshot of the stale items first; removing while enumerating the live
        ' `Except` result would change the list under the enumerator.
        For Each removingObject In allActivitiesCollection.Except(newList).ToArray
            allActivitiesCollection.Remove(removingObject)
        Next

        Return allActivitiesCollection
    End Function

    ''' <summary>
    ''' The common object comes from a fresh database record built from `_info`, so it reflects the
    ''' current unsaved values.
    ''' </summary>
    Public Overrides Function ToCommonObject() As Object
        Return GetDataObject().CommonObject
    End Function

    ''' <summary>
    ''' Attachments collection automatically saves/restores from MS SQL
    ''' DBs.
    ''' </summary>
    Public ReadOnly Property AttachmentsAsync() As IAttachmentsCollectionWrapper
        Get
            Return attachmentsWrapper
        End Get
    End Property

    ''' <summary>
    ''' Data already loaded answers first. A database query runs only for a kind whose loader is not
    ''' initialized, so a loaded but empty list of one kind does not trigger a query for that kind.
    ''' </summary>
    Public Function AttachmentsAsyncHasData() As Boolean
        Dim attachments = _attachmentsAsync.DataIfInitialized
        If attachments IsNot Nothing AndAlso attachments.Any() Then
            Return True
        End If

        Dim loadedObjectAttachments = _objectAttachmentsAsync.DataIfInitialized
        If loadedObjectAttachments IsNot Nothing AndAlso loadedObjectAttachments.Any() Then
            Return True
        End If
        If loadedObjectAttachments Is Nothing AndAlso TObjectAttachments.ExistsByParent(AccountId, ObjectTypeId) Then
            Return True
        End If
        If attachments Is Nothing AndAlso TAccountAttachments.ExistsByAccount(AccountId) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Waits for the loader and caches the data, so these attachments then take part in `IsDirty`,
    ''' `IsValid` and the `IsValid` check.
    ''' </summary>
    Public ReadOnly Property ObjectAttachments() As ObjectAttachments
        Get
            If Me._objectAttachments Is Nothing Then
                Me._objectAttachmentsAsync.EnsureLoadInSync()
                Me._objectAttachments = Me._objectAttachmentsAsync.Data
            End If
            Return Me._objectAttachments
        End Get
    End Property

    Public ReadOnly Property ObjectAttachmentsAsync() As ObjectAttachments
        Get
            If Me._objectAttachments IsNot Nothing Then
                Return Me._objectAttachments
            End If
            Return Me._objectAttachmentsAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Shared so the async loader can call it with just the account id; the collection is bound to
    ''' the account object type.
    ''' </summary>
    Private Shared Function FetchObjectAttachments(ByVal accountId As Guid) As ObjectAttachments
        Dim result As New ObjectAttachments(accountId, ObjectTypeID.AccountID)
        result.FetchFromDatabase()
        Return result
    End Function


    ''' <summary>
    ''' The reader is disposed by `Using` once the collection has been built from it.
    ''' </summary>
    Private Shared Function FetchAttachments(ByVal accountId As Guid) As AccountAttachments
        Dim attachments As AccountAttachments
        Using dr = New SafeExclusiveDataReader(TAccountAttachments.SelectAllByAccount(accountId))
            attachments = AccountAttachments.GetAccountAttachments(accountId, dr)
        End Using
        Return attachments
    End Function

#End Region

#Region " Address Alias Methods "

    ''' <summary>
    ''' Joins the two lines with one space and drops the second when it is null or empty; for
    ''' example "A" and "B" give "A B", and "A" with an empty second line gives "A".
    ''' </summary>
    Public ReadOnly Property Address() As String
        Get
            Dim addr2 = Address2
            If String.IsNullOrEmpty(addr2) Then
                Return Address1
            End If
            Return Address1 & " " & addr2
        End Get
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create
    ''' Default Address Book Entry Line 1
    ''' </summary>
    Public Property Address1() As String
        Get
            ' Reading goes through `GetPrimaryBranch`, which can promote or create a branch, so
            ' even a read can change the branch list of an account.
            Return Me.GetPrimaryBranch.Address1
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' The billing coordinate receives the value before the equality check, and it is
            ' created only for a non-empty value, so clearing a line never creates a coordinate.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.Line1 = value
            End If
            ' The comparison is against the primary branch, not the coordinate; an unchanged
            ' branch value returns here after the coordinate has already been updated.
            If Me.GetPrimaryBranch.Address1.Equals(value) Then
                Return
            End If
            Me.GetPrimaryBranch.Address1 = value
            PropertyHasChanged("Address1")
        End Set
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create
    ''' Default Address Book Entry Line 2
    ''' </summary>
    Public Property Address2() As String
        Get
            ' Second address line of the primary branch; `Address` appends it after a space when
            ' it is not empty.
            Return Me.GetPrimaryBranch.Address2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' Same ordering as `Address1`: the coordinate's second line is written first, then the
            ' branch only if it differs.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.Line2 = value
            End If
            If Me.GetPrimaryBranch.Address2.Equals(value) Then
                Return
            End If
            Me.GetPrimaryBranch.Address2 = value
            PropertyHasChanged("Address2")
        End Set
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create
    ''' Default Address Book Entry City
    ''' </summary>
    Public Property City() As String
        Get
            ' Read from the primary branch, which is created if the account has none yet.
            Return Me.GetPrimaryBranch.City
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' Writes the coordinate's city, then the branch city; only a branch change raises
            ' `City`.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.City = value
            End If
            If Me.GetPrimaryBranch.City.Equals(value) Then
                Return
            End If
            Me.GetPrimaryBranch.City = value
            PropertyHasChanged("City")
        End Set
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create
    ''' Default Address Book Entry State
    ''' </summary>
    Public Property State() As String
        Get
            ' Read from the primary branch, like the other address parts.
            Return Me.GetPrimaryBranch.State
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' Updates the coordinate state first and creates the coordinate only when the new
            ' state is non-empty.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.State = value
            End If
            If Me.GetPrimaryBranch.State.Equals(value) Then
                Return
            End If
            Me.GetPrimaryBranch.State = value
            PropertyHasChanged("State")
        End Set
    End Property

    ''' <summary>
    ''' This is a 'virtual' property whose set will automatically update/create
    ''' Default Address Book Entry ZipCode
    ''' </summary>
    Public Property ZipCode() As String
        Get
            ' The branch property is spelled `Zipcode` while this account property and the
            ' coordinate use `ZipCode`.
            Return Me.GetPrimaryBranch.Zipcode
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' The coordinate's postal code is set before the branch comparison, as for the other
            ' address parts.
            Dim addressCoord = GetAddressCoord(Not String.IsNullOrEmpty(value))
            If Not addressCoord Is Nothing Then
                ' update coord data as well
                addressCoord.ZipCode = value
            End If
            If Me.GetPrimaryBranch.Zipcode.Equals(value) Then
                Return
            End If
            Me.GetPrimaryBranch.Zipcode = value
            PropertyHasChanged("ZipCode")
        End Set
    End Property

    '''<summary >
    ''' Types of account.
    '''</summary >
    Public ReadOnly Property Types1() As String
        Get
            ' The extended-field key is "Ext_" followed by the field GUID in the "n" format, 32
            ' hex digits without hyphens.
            Dim typesFieldName As String = "Ext_" & SystemFields.PROPID_ACCOUNT_MULTITYPE_TYPES.ToString("n")
            ' There are three sources. A `FormattableGuids` value is returned as its own text,
            ' unsorted. A string is read as comma-separated GUIDs resolved against the cached type
            ' list, skipping unparsable or unknown ids. With no value, the assigned `AccountTypes`
            ' are used.
            Dim currentTypesObj = GetExtendedFieldValue(typesFieldName)
            Dim uniqueNames As New HashSet(Of String)()
            If currentTypesObj IsNot Nothing Then
                ' Info from Business Card
                If TypeOf (currentTypesObj) Is FormattableGuids Then
                    Return DirectCast(currentTypesObj, FormattableGuids).ToString()
                End If
                Dim typesStr As String = TryCast(currentTypesObj, String)
                If typesStr IsNot Nothing Then
                    ' imported from Outlook
                    Dim ids = typesStr.Split(","c)
                    Dim typelist = GlobalCache.Instance.GetAccountTypeList()
                    For Each id As String In ids
                        Dim idt As Guid
                        If Guid.TryParse(id, idt) Then
                            Dim typeinfo = typelist.Find(idt)
                            If typeinfo IsNot Nothing Then
                                uniqueNames.Add(typeinfo.Name)
                            End If
                        End If
                    Next
                End If
            Else
                For Each assignedType In Me.AccountTypes
                    uniqueNames.Add(assignedType.Name)
                Next
            End If
            ' Names are de-duplicated case-sensitively, then sorted ignoring case. For example
            ' "retail", "Partner", "retail" give "Partner, retail". A value of any other type, or
            ' no resolvable names, yields an empty string.
            If uniqueNames.Any() Then
                Dim res = uniqueNames.ToArray()
                Array.Sort(res, StringComparer.InvariantCultureIgnoreCase)
                Return String.Join(", ", res)
            End If
            Return ""
        End Get
    End Property

    '''<summary >
    ''' Types of products.
    '''</summary >
    Public ReadOnly Property Types2() As String
        Get
            ' Same three-source logic as `Types1`, but keyed on the products field and resolved
            ' against the cached product list or the assigned `AccountProducts`.
            Dim typesFieldName As String = "Ext_" & SystemFields.PROPID_ACCOUNT_MULTITYPE_PRODUCTS.ToString("n")
            Dim currentTypesObj = GetExtendedFieldValue(typesFieldName)
            Dim uniqueNames As New HashSet(Of String)()
            If currentTypesObj IsNot Nothing Then
                ' Info from Business Card
                If TypeOf (currentTypesObj) Is FormattableGuids Then
                    Return DirectCast(currentTypesObj, FormattableGuids).ToString()
                End If
                Dim typesStr As String = TryCast(currentTypesObj, String)
                If typesStr IsNot Nothing Then
                    ' imported from Outlook
                    Dim ids = typesStr.Split(","c)
                    ' Ids not found in the product list are dropped silently, so a string of stale
                    ' ids can produce an empty result.
                    Dim typelist = GlobalCache.Instance.GetAccountProductList()
                    For Each id As String In ids
                        Dim idt As Guid
                        If Guid.TryParse(id, idt) Then
                            Dim typeinfo = typelist.Find(idt)
                            If typeinfo IsNot Nothing Then
                                uniqueNames.Add(typeinfo.Name)
                            End If
                        End If
                    Next
                End If
            Else
                For Each assignedProduct In Me.AccountProducts
                    uniqueNames.Add(assignedProduct.Name)
                Next
            End If
            If uniqueNames.Any() Then
                Dim res = uniqueNames.ToArray()
                Array.Sort(res, StringComparer.InvariantCultureIgnoreCase)
                Return String.Join(", ", res)
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns the first branch flagged primary. If none is flagged, the first branch is promoted
    ''' by setting `Primary`. With no branches at all, a new primary branch is added, named after
    ''' the account and given its company phone.
    ''' </summary>
    Public Function GetPrimaryBranch() As Branch
        For Each br In Me.Branches
            If br.Primary Then
                Return br
            End If
        Next
        If Me.Branches.Count > 0 Then
            Me.Branches(0).Primary = True
            Return Me.Branches(0)
        End If
        Dim newbranch = Me.Branches.AddNew()
        newbranch.Primary = True
        newbranch.Name = Name
        newbranch.Phone = CompanyPhone
        Return newbranch
    End Function

#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Interface ive is valid if inherited collections are valid too.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Only children that have been loaded are checked; a collection still Nothing cannot
            ' make the account invalid.
            If Not MyBase.IsValid Then
                Return False
            End If
            If (Not Me._branches Is Nothing AndAlso Not Me._branches.IsValid) OrElse
               (Not Me._accountTypes Is Nothing AndAlso Not Me._accountTypes.IsValid) OrElse
               (Not Me._accountProducts Is Nothing AndAlso Not Me._accountProducts.IsValid) OrElse
               (Not Me._optionDatas Is Nothing AndAlso Not Me._optionDatas.IsValid) OrElse
               (Not Me._detailDatas Is Nothing AndAlso Not Me._detailDatas.IsValid) OrElse
               (Not Me._tabDatas Is Nothing AndAlso Not Me._tabDatas.IsValid) OrElse
               (Not Me._opportunities Is Nothing AndAlso Not Me._opportunities.IsValid) OrElse
               (Not Me._quotations Is Nothing AndAlso Not Me._quotations.IsValid) OrElse
               (Not Me._relationships Is Nothing AndAlso Not Me._relationships.IsValid) OrElse
               (Not Me._sales Is Nothing AndAlso Not Me._sales.IsValid) OrElse
               (Not Me._subs Is Nothing AndAlso Not Me._subs.IsValid) OrElse
               (Not Me._notes Is Nothing AndAlso Not Me._notes.IsValid) OrElse
               (Not Me._contacts Is Nothing AndAlso Not Me._contacts.IsValid) OrElse
               (Not Me._objectAttachments Is Nothing AndAlso Not Me._objectAttachments.IsValid) OrElse
               (Not Me._coords Is Nothing AndAlso Not Me._coords.IsValid) Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Inteface is dirty if one of inherited collections is dirty.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' The account counts as changed if the base fields or any loaded child collection has
            ' changed; this covers the same set of cached children as `IsValid`.
            If MyBase.IsDirty OrElse
               (Not Me._branches Is Nothing AndAlso Me._branches.IsDirty) OrElse
               (Not Me._accountTypes Is Nothing AndAlso Me._accountTypes.IsDirty) OrElse
               (Not Me._accountProducts Is Nothing AndAlso Me._accountProducts.IsDirty) OrElse
               (Not Me._optionDatas Is Nothing AndAlso Me._optionDatas.IsDirty) OrElse
               (Not Me._detailDatas Is Nothing AndAlso Me._detailDatas.IsDirty) OrElse
               (Not Me._tabDatas Is Nothing AndAlso Me._tabDatas.IsDirty) OrElse
               (Not Me._opportunities Is Nothing AndAlso Me._opportunities.IsDirty) OrElse
               (Not Me._quotations Is Nothing AndAlso Me._quotations.IsDirty) OrElse
               (Not Me._sales Is Nothing AndAlso Me._sales.IsDirty) OrElse
               (Not Me._relationships Is Nothing AndAlso Me._relationships.IsDirty) OrElse
               (Not Me._subs Is Nothing AndAlso Me._subs.IsDirty) OrElse
               (Not Me._notes Is Nothing AndAlso Me._notes.IsDirty) OrElse
               (Not Me._objectAttachments Is Nothing AndAlso Me._objectAttachments.IsDirty) OrElse
               (Not Me._contacts Is Nothing AndAlso Me._contacts.IsDirty) OrElse
                (Not Me._coords Is Nothing AndAlso Me._coords.IsDirty) Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value to identify the object; it is the account id held in `_info`.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return Me._accountId
    End Function

    ''' <summary>
    ''' Per-instance rules come from `AddCustomRules`.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        Me.AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
    End Sub

    Protected Overrides Sub AddBusinessRules()
        Me.AddSharedCommonRules()
        Me.AddSharedCustomRules()
    End Sub

#End Region

#Region "Factory Methods"

    ' New blank object
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Writes `CoreName` straight into `_info`, bypassing the setter, so `EnsureName` does not run
    ''' and no change is raised. The object is also marked as a child and reports `IsLoading`.
    ''' </summary>
    Friend Sub New(ByVal name As String)
        _info.CoreName = name
        _isLoading = True
        Me.MarkAsChild()
    End Sub

    Public ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    ''' <summary>
    ''' Set only by the name constructor; surfaced through `IsLoading` for `IDetailData`.
    ''' </summary>
    Private _isLoading As Boolean

    ''' <summary>
    ''' `FetchObject` ends with `MarkOld`, so an account read from a list reader starts clean and as
    ''' a child.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal extFields As WellaBex.DAL.DatabaseFieldInfo())
        Me.MarkAsChild()
        FetchObject(reader, Nothing, extFields)
    End Sub


    ''' <summary>
    ''' Created with the private constructor and not through the data portal, so no create-time rule
    ''' check or default owner and country are applied.
    ''' </summary>
    Public Shared Function EmptyAccount() As Account
        Return New Account
    End Function

    ''' <summary>
    ''' Creates a normal new account whose id is preset to the given value, provided it is not
    ''' empty.
    ''' </summary>
    Public Shared Function NewStub(ByVal id As Guid) As Account
        Return NewAccount(NewObjectMode.Normal, id)
    End Function

    Public Shared Function NewAccount() As Account
        Return NewAccount(NewObjectMode.Normal)
    End Function

    Public Shared Function NewAccount(ByVal mode As NewObjectMode) As Account
        Return NewAccount(mode, Nothing)
    End Function

    Private Shared Function NewAccount(ByVal mode As NewObjectMode, ByVal id? As Guid) As Account
        ' Do not call wth mode = SearchStub if you is going to use the 'this' object for base search
        Dim createdAccount = DataPortal.Create(Of Account)(id)
        ' Search stubs skip the default owner and country. The `Select` then sets their owner to
        ' `Guid.Empty`, while `Normal` keeps the current user as owner.
        If mode <> NewObjectMode.SearchStub Then
            createdAccount.OwnerId = DatabaseHelper.DbInfoProvider.UserId
            createdAccount.Country = NamedObject.DefaultCountryCode
        End If
        Select Case mode
            Case NewObjectMode.Normal
            Case NewObjectMode.SearchStub
                createdAccount.OwnerId = Guid.Empty
        End Select
        Return createdAccount
    End Function

    Public Shared Function GetAccount(ByVal accountId As Guid) As Account
        ' The fetch clears the id when no row is found, and this check turns that into Nothing for
        ' the caller.
        Dim foundAccount = DataPortal.Fetch(Of Account)(New Criteria(accountId))
        ' If we haven't not found Account, it will have an empty GUID.
        If foundAccount.AccountId.Equals(Guid.Empty) Then
            Return Nothing
        End If
        Return foundAccount
    End Function

    Public Shared Function GetAccount(ByVal accountName As String, ByVal notMatchId As Guid) As Account
        ' The name is trimmed before the search, and `notMatchId` excludes one account, so a
        ' caller can check for name clashes other than itself.
        Dim foundAccount = DataPortal.Fetch(Of Account)(New NameCriteria(accountName.Trim(), notMatchId))
        ' If we haven't not found Account, it will have an empty GUID.
        If foundAccount.AccountId.Equals(Guid.Empty) Then
            Return Nothing
        End If
        Return foundAccount
    End Function

    ''' <summary>
    ''' Rejects a null reader up front instead of failing inside `FetchObject`.
    ''' </summary>
    Friend Shared Function GetAccount(ByVal reader As SafeDataReader, ByVal extFields As WellaBex.DAL.DatabaseFieldInfo()) As Account
        If reader Is Nothing Then
            Throw New ArgumentNullException("reader")
        End If
        Return New Account(reader, extFields)
    End Function

    Public Shared Sub DeleteAccount(ByVal accountId As Guid)
        ' Runs `DataPortal_Delete`, which also resets the cached account list.
        DataPortal.Delete(New Criteria(accountId))
    End Sub

#End Region

#Region " Client side code "

    Friend Sub MarkChild()
        Me.MarkAsChild()
    End Sub

    ''' <summary>
    ''' Update business object data with object specified by common data.
    ''' </summary>
    Public Overloads Sub RefreshFromCommon(ByVal common As CAccount)
        ' Goes through the public setters, so normalisation, length limits and change
        ' notifications apply. `LeadID` is written straight into `_info` without a change
        ' notification, and null optional ids become `Guid.Empty`.
        Me.BranchName = common.BranchName
        Me.CompanyPhone = common.CompanyPhone
        Me.CoreName = common.CoreName
        Me.OwnerId = common.OwnerId
        Me.Website = common.Website
        Me.PriceLevelID = common.PriceLevelId.GetValueOrDefault()
        Me._info.LeadID = common.LeadId.GetValueOrDefault()
        Me.LeadSourceID = common.LeadSourceId.GetValueOrDefault()
    End Sub

    ''' <summary>
    ''' Update business object data by data from source object.
    ''' </summary>
    ''' <param name="sourceObject">Common or business object with data.</param>
    ''' <param name="options">Options for overwriting default behavior.</param>
    ''' <returns>True when data was updated.</returns>
    Public Overrides Function Refresh(ByVal sourceObject As Object, ByVal options As RefreshObjectOptions) As Boolean

        ' With no source, the account is re-read from the database by its current id. If no row
        ' exists it returns False and leaves the object as it was.
        If sourceObject Is Nothing Then
            Dim extFields = Accounts.GetAccountExtFieldNames()
            Using dr = New SafeExclusiveDataReader(TAccounts.SelectOne(Me._accountId))
                If Not dr.Read() Then
                    Return False
                End If
                FetchObject(dr, Nothing, extFields)
            End Using
            ' `FetchObject` has just marked the object old, so `FetchDetailDatas` reads stored
            ' values instead of taking the reset path for new objects.
            FetchDetailDatas() ' should be done after call to FetchObject()
            Return True
        End If

        Dim commonAccount As CAccount
        commonAccount = TryCast(sourceObject, CAccount)
        If Not commonAccount Is Nothing Then
            Me.RefreshFromCommon(commonAccount)
            Return True
        End If

        ' For another `Account`, its fields are copied and the object is marked clean. Keeping
        ' details assigns the source's detail collection, so both accounts then hold the same
        ' collection instance.
        Dim srcAccount As Account
        srcAccount = TryCast(sourceObject, Account)
        If Not srcAccount Is Nothing Then
            Me.FetchObject(Nothing, srcAccount, Nothing)
            If options Is Nothing OrElse Not options.ResetDetails Then
                ' Keep all loaded detail fields values
                Me._detailDatas = srcAccount._detailDatas
            Else
                ' Reset detail fields values
                Me.ResetDetailDatas()
            End If
            Return True
        End If

        ' Any other source type is handed to the base `RefreshSubObject`.
        Return Me.RefreshSubObject(sourceObject)
    End Function

#End Region

#Region "Data Access - Create"

    ''' <summary>
    ''' Runs on the client side, and only runs the validation rules; defaults such as owner and
    ''' country are applied afterwards by `NewAccount`.
    ''' </summary>
    <Csla.RunLocal()>
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        Me.ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' A missing or empty id leaves the id that `_info` was created with; any other value becomes
    ''' the account id before the rules are checked.
    ''' </summary>
    <Csla.RunLocal()>
    Protected Overloads Sub DataPortal_Create(ByVal id As Guid?)
        If id.HasValue AndAlso id.Value <> Guid.Empty Then
            Me._accountId = id.Value
        End If
        Me.ValidationRules.CheckRules()
    End Sub

#End Region

#Region " Data Access - Fetch "

    ''' <summary>
    ''' An empty id returns early, leaving the id `_info` was created with. When no row is found the
    ''' id is cleared, which `GetAccount` reports as Nothing.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Do not select account if parameter is an empty GUID.
        If criteria.AccountId.Equals(Guid.Empty) Then
            Return
        End If
        Dim extFields = Accounts.GetAccountExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TAccounts.SelectOne(criteria.AccountId))
            If dr.Read() Then
                FetchObject(dr, Nothing, extFields)
                Me.ValidationRules.CheckRules()
            Else
                Me._accountId = Guid.Empty
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The search name is treated as a core name with no branch, and `EnsureName` turns it into the
    ''' full name stored in the database. An empty result skips the query entirely.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As NameCriteria)
        Dim nameInfo As New AccountClassInfo With {.CoreName = criteria.AccountName}
        nameInfo.EnsureName()
        ' Do not select account if name is empty
        If String.IsNullOrEmpty(nameInfo.Name) Then
            Return
        End If
        Dim extFields = Accounts.GetAccountExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TAccounts.SelectOne(nameInfo.Name, criteria.AccountId))
            If dr.Read() Then
                FetchObject(dr, Nothing, extFields)
                Me.ValidationRules.CheckRules()
            Else
                Me._accountId = Guid.Empty
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The setter also raises `ShipmentAddress`, since its getter falls back to `BillingAddress`
    ''' while this flag is False.
    ''' </summary>
    Public Property HasShippingAddress() As Boolean
        Get
            Return _info.HasShippingAddress
        End Get
        Set(ByVal Value As Boolean)
            If _info.HasShippingAddress <> Value Then
                _info.HasShippingAddress = Value
                PropertyHasChanged("HasShippingAddress")
                PropertyHasChanged("ShipmentAddress")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read in `FetchObject` only when the database supports form ids.
    ''' </summary>
    Public Property FormID() As System.Guid
        Get
            Return _info.FormID
        End Get
        Set(ByVal Value As Guid)
            If _info.FormID <> Value Then
                _info.FormID = Value
                PropertyHasChanged("FormID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written by `SetLead`, `RefreshFromCommon` and `FetchObject`.
    ''' </summary>
    Public ReadOnly Property LeadID() As Guid Implements ILeadSubObject.LeadID
        Get
            Return _info.LeadID
        End Get
    End Property

    ''' <summary>
    ''' Passing Nothing clears only the lead id and keeps the source. Otherwise the lead's source is
    ''' copied when it is not empty and the own source is empty or the lead has an id. For example,
    ''' own source S1 and a lead with no id but source S2 keep S1, while a lead with an id and S2
    ''' switches to S2.
    ''' </summary>
    Public Sub SetLead(ByVal lead As ILeadRefObject) Implements ILeadRefObject.SetLead
        If (lead Is Nothing) Then
            _info.LeadID = Guid.Empty
        Else
            Me._info.LeadID = lead.LeadID
            If LeadSourceID = Guid.Empty OrElse lead.LeadID <> Guid.Empty Then
                If lead.LeadSourceID <> Guid.Empty Then
                    Me.LeadSourceID = lead.LeadSourceID
                End If
            End If
        End If
        ' Raised on every call, even when the lead id did not change.
        PropertyHasChanged("LeadID")
    End Sub

    ''' <summary>
    ''' There are two paths. A reader fills the fields column by column, and a source account is
    ''' copied via `CopyFieldsFrom`. Both end with `MarkOld(True)`, so the account is clean and not
    ''' new afterwards.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal sourceObject As Account, ByVal extFields As WellaBex.DAL.DatabaseFieldInfo())
        If sourceObject Is Nothing Then
            ' Do not fetch contacts, activities, opportunities, etc.
            ' Use another method for load details that is depended on DB type
            Me._accountId = dr.GetGuid("AccountId")
            AccountClassInfo.ReadCoreName(dr, "", Me._info.CoreName, Me._info.BranchName)
            Me._companyPhone = dr.GetString("CompanyPhone")
            Me._website = dr.GetString("Website")
            Me._OwnershipID = dr.GetGuid("OwnershipId")
            Me._industryId = dr.GetGuid("IndustryId")
            Me._parentID = dr.GetGuid("ParentId")
            Me._description = dr.GetString("Description")
            ' Optional columns are read only when the schema supports them; otherwise the fields
            ' keep the values `_info` was created with.
            If TAccounts.SUPPORTS_ACCOUNTNUMBER Then
                Me.AccountNumber = dr.GetString("AccountNumber")
            End If
            ' The `IsShared` value is taken from the column named "IsPrivate".
            Me._isShared = dr.GetBoolean("IsPrivate")
            Me._OwnerID = dr.GetGuid("OwnerId")
            Me._country = dr.GetString("Country")
            If TAccounts.SUPPORTS_COUNTRYNAME Then
                Me._countryName = dr.GetString("CountryName")
            End If
            ' Both dates are read as UTC, matching `UpdateChildren`, which stamps `_lastedit` with
            ' `Date.UtcNow`.
            Me._creation = dr.GetDateTimeUtc("CreationDate")
            Me._lastedit = dr.GetDateTimeUtc("LastEditDate")
            If TAccounts.SUPPORTS_SAMESHIPPING Then
                Me._info.HasShippingAddress = dr.GetBoolean("HasShippingAddress")
            End If
            If DatabaseHelper.SUPPORTS_FORMID Then
                Me._info.FormID = dr.GetGuid("FormID")
            End If
            If TLeads.Supported Then
                Me._info.LeadID = dr.GetGuid("LeadID")
                Me._info.LeadSourceID = dr.GetGuid("LeadSourceID")
            End If
            If DatabaseHelper.SUPPORTS_PRICELEVELS Then
                Me._info.PriceLevelID = dr.GetGuid("PriceLevelID")
            End If
            ' The extended fields are read from the same row using the column list the caller
            ' supplied.
            FetchExtendedFields(dr, extFields)
        Else
            Me.CopyFieldsFrom(sourceObject)
        End If

        ' mark the object as old/clean
        Me.MarkOld(True)
    End Sub

    ''' <summary>
    ''' Copy account data and child objects from source object (that creates via Acocunt.Clone method).
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(ByVal sourceObject As Account, ByVal mode As DuplicateObjectMode)

        ' `ExactCopy` takes the source's info record and dates as they are. Every other mode
        ' clones the info under this object's id. Only `DifferentInternalIdAndName` also searches
        ' for a free name.
        Select Case (mode)
            Case DuplicateObjectMode.ExactCopy
                _info = sourceObject._info
                _creation = sourceObject._creation
                _lastedit = sourceObject._lastedit
            Case Else
                _info = sourceObject._info.CloneWithNewID(Me.Id)
                If (mode = DuplicateObjectMode.DifferentInternalIdAndName) Then
                    ' Generate new name for object with different name
                    For Each accountName As String In GenerateCopyNames(_info.CoreName, 48)
                        _info.CoreName = accountName
                        ' Check if account with current name is exists: 
                        '   call of DataPortal_Fetch(NameCriteria) will not found anything
                        If GetAccount(_info.Name, Guid.Empty) Is Nothing Then
                            Exit For
                        End If
                    Next
                End If
        End Select

        ' These private properties write into the `_info` just assigned. The address copies go
        ' through the public setters, so they may create a primary branch and coordinates and
        ' raise change notifications.
        Me._companyPhone = sourceObject._companyPhone
        Me._website = sourceObject._website
        Me._OwnershipID = sourceObject._OwnershipID
        Me._industryId = sourceObject._industryId
        Me._parentID = sourceObject._parentID
        Me._description = sourceObject._description
        Me._country = sourceObject._country
        Me._countryName = sourceObject._countryName
        Me._isShared = sourceObject._isShared
        Me._OwnerID = sourceObject._OwnerID
        Me.BillingAddress = sourceObject.BillingAddress
        Me.ShipmentAddress = sourceObject.ShipmentAddress
        Me.FetchExtendedFields(sourceObject)
    End Sub

#End Region

#Region " Branches "

    ''' <summary>
    ''' Shared so the async loader can run it from the account id alone; it loads full branch
    ''' records.
    ''' </summary>
    Private Shared Function FetchBranches(ByVal accountId As Guid) As Branches
        Dim result As New Branches(accountId)
        Dim fillRecords As FillRecordParameters = FillRecordParameters.Full
        Using dr = New SafeExclusiveDataReader(TBranches.SelectByAccount(accountId))
            result.Fetch(dr, fillRecords)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' A new account gets an empty branch collection owned by itself without a database read. A
    ''' saved one waits for the loader and fetches its rows into that collection.
    ''' </summary>
    Private Sub FetchBranches()
        If Me._branches Is Nothing Then
            Me._branches = New Branches(Me)
            If Not Me.IsNew Then
                Me._branchesAsync.EnsureLoadInSync()
                Me._branches.Fetch(Me._branchesAsync.Data)
            End If
        End If
    End Sub

#End Region

#Region " Account Types "

    ''' <summary>
    ''' Reads assignments for the current `_accountId`; the reader is disposed as soon as the
    ''' collection is built.
    ''' </summary>
    Private Sub FetchAccountTypes()
        Using dr = New SafeExclusiveDataReader(TAccountTypes.SelectForAccount(Me._accountId))
            Me._accountTypes = AccountAccountTypes.GetAccountAccountTypes(dr)
        End Using
    End Sub

#End Region

#Region " Account Products "

    Private Sub FetchAccountProducts()
        Using dr = New SafeExclusiveDataReader(TAccountProducts.SelectForAccount(Me._accountId))
            Me._accountProducts = AccountAccountProducts.GetAccountAccountProducts(dr)
        End Using
    End Sub

#End Region

#Region " Option Datas "

    ''' <summary>
    ''' Same synchronous pattern as types and products, over the option data of the account.
    ''' </summary>
    Private Sub FetchOptionDatas()
        Using dr = New SafeExclusiveDataReader(TAccountOptionData.SelectForAccount(Me._accountId))
            Me._optionDatas = AccountOptionDatas.GetAccountOptionDatas(dr)
        End Using
    End Sub

#End Region

#Region " Detail Datas "

    ''' <summary>
    ''' This is originally first call for old users that is migrated from
    ''' native to non-native format. Clone the existing detail data for 
    ''' target account
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As Account)
        ' This code is executed while creating customer fields on client side,
        ' so get detail fields from GlobalCache instead loading from server
        Dim fieldList As AccountDetailFieldList = GlobalCache.Instance.GetAccountDetailFieldList()
        ' One empty detail entry is built per field in the cached list, bound to this account's
        ' id. Source values are imported only for non-empty fields whose `FieldId` still exists,
        ' and others are dropped.
        Dim oldDatas = (From di As AccountDetailFieldInfo In fieldList
          Select New AccountDetailData(Me.AccountId, di.FieldId, di.Name, di.FieldType, di.DataFormat, _
                                       di.DropDownValues, di.GetDropDownValueList(), di.SortOrder, di.Enabled)).ToArray()
        For Each sourceData In source.DetailDatas
            If sourceData.Value.HasNonEmptyValue Then
                Dim targetData = oldDatas.FirstOrDefault(Function(x) x.FieldId = sourceData.FieldId)
                If targetData Is Nothing Then
                    Continue For
                End If
                targetData.ImportValue(sourceData.Value)
            End If
        Next
        Me._detailDatas = New AccountDetailDatas(oldDatas)

        ' Reading the properties first loads this account's current assignments, so `Clear`
        ' empties real data before the source's types and products are assigned.
        Me.AccountTypes.Clear()
        Me.AccountProducts.Clear()
        For Each sourceType In source.AccountTypes
            Me.AccountTypes.Assign(sourceType.AccountTypeId)
        Next
        For Each product In source.AccountProducts
            Me.AccountProducts.Assign(product.AccountProductId)
        Next
    End Sub

    ''' <summary>
    ''' A new account gets empty values. Native custom fields are read from the "Accounts" extension
    ''' columns; otherwise they come from the detail-data table.
    ''' </summary>
    Private Sub FetchDetailDatas()
        If Me.IsNew Then
            ' reset detail datas for preventing use of datas for different accounts
            ResetDetailDatas()
            Exit Sub
        End If
        Dim fieldList As AccountDetailFieldList = GlobalCache.Instance.GetAccountDetailFieldList()
        If ConnectionManager.CustomFieldsNative Then
            Dim values = DatabaseHelper.Instance.ReadExtendedFields("Accounts", _accountId, fieldList)
            Me._detailDatas = New AccountDetailDatas(fieldList, values, _accountId)
        Else
            Using dr = New SafeExclusiveDataReader(TAccountDetailData.SelectForAccount(Me._accountId))
                Me._detailDatas = AccountDetailDatas.GetAccountDetailDatas(dr, fieldList, Me._accountId)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds one empty entry per field in the cached field list, tagged with the current
    ''' `AccountId`, and replaces any loaded values.
    ''' </summary>
    Private Sub ResetDetailDatas()
        Dim fieldList = GlobalCache.Instance.GetAccountDetailFieldList()
        Dim nodatas = From dd As AccountDetailFieldInfo In fieldList
                      Select New AccountDetailData(AccountId, dd.FieldId, dd.Name,
                                                   dd.FieldType, dd.DataFormat,
                                                   dd.DropDownValues, dd.GetDropDownValueList(),
                                                   dd.SortOrder, dd.Enabled)
        Me._detailDatas = New AccountDetailDatas(nodatas)
    End Sub

    ''' <summary>
    ''' Tab data is loaded synchronously for the account id on first read of `TabDatas`.
    ''' </summary>
    Private Sub FetchTabDatas()
        Using dr = New SafeExclusiveDataReader(TAccountTabsData.SelectForObject(Me._accountId))
            Me._tabDatas = AccountTabDatas.GetAccountTabDatas(dr)
        End Using
        Dim cnt = Me._tabDatas.Count
    End Sub

#End Region

#Region " Child Datas "

#Region " Contacts "

    ''' <summary>
    ''' Non-blocking counterpart of `Contacts`: the cached list if present, otherwise the loader's
    ''' current data.
    ''' </summary>
    Public ReadOnly Property ContactsAsync() As Contacts
        Get
            If Me._contacts IsNot Nothing Then
                Return Me._contacts
            End If
            Return Me._contactsAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Without a cached list, the check runs a key-fields query instead of loading all contacts.
    ''' </summary>
    Public Function ContactsAsyncHasData() As Boolean
        If _contacts Is Nothing Then
            Return FetchContacts(AccountId, FillRecordParameters.ExistsWithKeyFields).Any()
        End If
        Return _contacts.Any()
    End Function

    Private Shared Function FetchContacts(ByVal accountId As Guid) As Contacts
        Return FetchContacts(accountId, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' An empty id gives an empty collection without any query. Otherwise the ids of related
    ''' entities from the relationships are passed to the contact query, and the result is filtered
    ''' by the contacts the current user may view.
    ''' </summary>
    Private Shared Function FetchContacts(ByVal accountId As Guid, ByVal getRecord As FillRecordParameters) As Contacts
        If accountId = Guid.Empty Then
            Return New Contacts(Nothing, True)
        End If
        Dim userViewContacts = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim extFields = Contacts.GetContactExtFieldNames()
        Dim relids = Relationships.FetchFromDatabase(accountId, ObjectTypeID.AccountID, False).Select(Function(x) x.EntityObjectID).ToArray()
        Using dr = New SafeExclusiveDataReader(TContacts.SelectByAccount(accountId, relids, getRecord, Nothing, Nothing, Nothing, Nothing))
            Return Contacts.GetContacts(dr, userViewContacts, extFields, getRecord)
        End Using
    End Function

    Private Shared Function FetchNotes(ByVal accountId As Guid) As AccountNotes
        Return FetchNotes(accountId, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' An empty id returns an empty notes collection with no database read.
    ''' </summary>
    Private Shared Function FetchNotes(ByVal accountId As Guid, ByVal fillRecords As FillRecordParameters) As AccountNotes
        Dim result As New AccountNotes(accountId)
        If accountId <> Guid.Empty Then
            Using dr As New SafeExclusiveDataReader(TAccountNotes.SelectAllByAccount(accountId, fillRecords))
                result.Fetch(dr, fillRecords)
            End Using
        End If
        Return result
    End Function

    Private Shared Function FetchOpportunities(ByVal accountId As Guid) As Opportunities
        Return FetchOpportunities(accountId, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' Both visibility lists of the current user are read before the opportunity query; there is no
    ''' empty-id shortcut here, unlike contacts and notes.
    ''' </summary>
    Private Shared Function FetchOpportunities(ByVal accountId As Guid, ByVal getRecords As FillRecordParameters) As Opportunities
        ' Get view data.
        Dim userViewAccounts = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userViewContacts = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        ' Get Opportunity Data.
        Dim extFields = Opportunities.GetOpportunitiesExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TOpportunities.SelectAllByAccount(accountId, getRecords))
            Return Opportunities.GetOpportunities(dr, userViewAccounts, userViewContacts, extFields, getRecords)
        End Using
    End Function

    Private Shared Function FetchSales(ByVal accountID As Guid) As Sales
        Return FetchSales(accountID, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' Sales are read through the general order search, with the criteria restricted to this single
    ''' account.
    ''' </summary>
    Private Shared Function FetchSales(ByVal accountID As Guid, ByVal fillRecord As FillRecordParameters) As Sales
        ' Get Sales Data.
        Dim extFields As DatabaseFieldInfo() = Sales.GetSalesExtFieldNames()

        ' Get view data.
        Dim userViewAccounts = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userViewContacts = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        Dim sc As New OrderSearchCriteria()
        sc.accounts = New Guid() {accountID}

        Using dr = New SafeExclusiveDataReader(TOrders.SelectAll(Nothing, sc, fillRecord))
            Return Sales.GetSales(dr, userViewAccounts, userViewContacts, extFields, fillRecord)
        End Using
    End Function

    Private Shared Function FetchQuotations(ByVal accountId As Guid) As Quotations
        Return FetchQuotations(accountId, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' Same shape as `FetchOpportunities`: the user's visible accounts and contacts go into
    ''' building the quotation list.
    ''' </summary>
    Private Shared Function FetchQuotations(ByVal accountId As Guid, ByVal getRecords As FillRecordParameters) As Quotations
        ' Get view data.
        Dim userViewAccounts = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userViewContacts = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        ' Get quotation Data.
        Dim extFields = Quotations.GetQuotationsExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TQuotations.SelectAllByAccountId(accountId, getRecords))
            Return Quotations.GetQuotations(dr, userViewAccounts, userViewContacts, extFields, getRecords)
        End Using
    End Function

    ''' <summary>
    ''' Shared code has no account instance, so the parent is set to an `IdWrapper` carrying only
    ''' the id; `Subs` keeps that parent.
    ''' </summary>
    Private Shared Function FetchSubs(ByVal accountId As Guid) As Accounts
        Dim userViewAccounts = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim extFields = Accounts.GetAccountExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TAccounts.SelectChildAccounts(accountId))
            Dim subAccounts = Accounts.GetAccounts(dr, userViewAccounts, extFields)
            subAccounts.ParentObject = New Account.IdWrapper() With {.ParentId = accountId}
            Return subAccounts
        End Using
    End Function

#End Region

#End Region

#Region " Data Access - Insert "

    ''' <summary>
    ''' A fresh database record is built from `_info` on every call; used by `ToCommonObject`,
    ''' insert and update.
    ''' </summary>
    Private Function GetDataObject() As TAccounts
        Dim data As New TAccounts()
        Me._info.FillParameters(data)
        Return data
    End Function

    ''' <summary>
    ''' Without a save context the insert does nothing. The order matters: the row is inserted
    ''' first, `_accountId` is read back from it, and only then are children saved under that id.
    ''' The account list cache and the user's visible-id lists are refreshed last.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Using context As IDisposable = IsSaving()
            If context Is Nothing Then
                Return
            End If

            ' Update all auto-generated change stamps stored in DB.
            Me.SolidifyUpdate(False)

            ' Insert the main object.
            Dim data = Me.GetDataObject()
            ' With native custom fields, the record receives the account itself, presumably so it
            ' can include the extension columns.
            If ConnectionManager.CustomFieldsNative Then
                data.Insert(Me)
            Else
                data.Insert(Nothing)
            End If
            Me._accountId = data.AccountId

            GCF.LogService.LogInformation("Inserted account {0}", data.Name)

            ' Insert all child objects.
            Me.UpdateChildren(False)

            ' reset accounts list
            GlobalCache.Instance.ResetAccountList()

            ConnectionManager.UpdateUserAccountIdContactIdLists()
        End Using
    End Sub

    ''' <summary>
    ''' Used when saving as a child of another account: the parent id is taken from that account
    ''' before saving.
    ''' </summary>
    Friend Sub Insert(ByVal account As Account)
        Me._parentID = account.AccountId
        Me.SaveObject()
    End Sub

#End Region

#Region " Data Access - Update "

    ''' <summary>
    ''' Each call takes a new stamp for `DetailsStamp`. A deep call also stamps every detail entry,
    ''' branch, product and type, which loads those collections, and sets `needSolidify` so
    ''' `UpdateChildren` rewrites them even if unchanged.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)

        ' Mainly used for child objects - generate internal stamp used 
        ' for tracking children modifications.
        Dim scope As New UpdateScope()
        Me._info.DetailsStamp = scope.Stamp
        If deep Then
            needSolidify = True
            For Each detailData In Me.DetailDatas
                If Not detailData Is Nothing Then
                    detailData.SetUpdated(scope)
                End If
            Next
            For Each accountBranch In Me.Branches
                accountBranch.SetUpdated(scope)
            Next
            Me.AccountProducts.SolidifyUpdate(True)
            For Each accountProduct In Me.AccountProducts
                accountProduct.SetUpdated(scope)
            Next
            Me.AccountTypes.SolidifyUpdate(True)
            For Each accountType In Me.AccountTypes
                accountType.SetUpdated(scope)
            Next
            needSolidify = True
        End If
    End Sub

    ''' <summary>
    ''' The main row is written only if solidifying changed something or the base fields are dirty.
    ''' Children always go through `UpdateChildren`, which skips collections that were not loaded.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Using context As IDisposable = IsSaving()
            If context Is Nothing Then
                Return
            End If

            ' See if the object was updated, either by an explicit update or 
            ' as part of a solidify update.
            If Me.SolidifyUpdate(False) OrElse MyBase.IsDirty Then

                ' Update the main object.
                If ConnectionManager.CustomFieldsNative Then
                    Me.GetDataObject().Update(Me)
                Else
                    Me.GetDataObject().Update(Nothing)
                End If
            End If

            ' Update all child objects.
            Me.UpdateChildren(True)

            ' reset accounts list & opportunities as well.
            GlobalCache.Instance.ResetAccountList()

        End Using
    End Sub

    ''' <summary>
    ''' Without coordinate support an empty collection is created and never fetched. Otherwise the
    ''' addresses are assigned back to themselves so their setters copy the current branch values
    ''' into the coordinates.
    ''' </summary>
    Public ReadOnly Property Coords() As Coords
        Get
            If Me._coords Is Nothing Then
                If GlobalCache.Instance.CoordsSupported Then
                    If Me.IsNew Then
                        ' `_coords` is assigned before the address self-assignments; their setters
                        ' read `Me.Coords` again, which would otherwise re-enter this getter.
                        Me._coords = New Coords(Me, ObjectTypeID.AccountID)
                        Dim currentAddress As ContactAddress = ShipmentAddress
                        If currentAddress.HasValue Then
                            ShipmentAddress = currentAddress
                        End If
                        currentAddress = BillingAddress
                        If currentAddress.HasValue Then
                            BillingAddress = currentAddress
                        End If
                    Else
                        Me._coords = Coords.FetchByObject(Me, ObjectTypeID.AccountID)
                        ShipmentAddress = ShipmentAddress
                        BillingAddress = BillingAddress
                    End If
                Else
                    Me._coords = New Coords(Me, ObjectTypeID.AccountID)
                End If
            End If
            Return Me._coords
        End Get
    End Property

    ''' <summary>
    ''' While there is no separate shipping address the getter returns the billing address, built
    ''' from the branch. Otherwise it reads the shipping coordinate, and gives Nothing if that does
    ''' not exist.
    ''' </summary>
    Public Property ShipmentAddress() As ContactAddress
        Get
            If Not HasShippingAddress Then
                Return BillingAddress
            End If
            Dim addressCoord = Me.Coords.GetCoord(Coords.AccountShippingAddressTypeID, 1, Coords.CoordTypeID_AccountShipmentAddress, False)
            If addressCoord IsNot Nothing Then
                Return addressCoord.DefaultAddress
            End If
            Return Nothing
        End Get
        Set(ByVal value As ContactAddress)
            ' A value that differs from billing switches `HasShippingAddress` on; nothing here
            ' ever switches it off. The coordinate is created only for a value that `HasValue`.
            If value.HasValue AndAlso Not value.Equals(BillingAddress) Then
                HasShippingAddress = True
            End If
            Dim addressCoord = Me.Coords.GetCoord(Coords.AccountShippingAddressTypeID, 1, Coords.CoordTypeID_AccountShipmentAddress, value.HasValue)
            If addressCoord IsNot Nothing Then
                If Not addressCoord.DefaultAddress.Equals(value) Then
                    addressCoord.DefaultAddress = value
                    PropertyHasChanged("ShipmentAddress")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Built fresh from the primary branch and country on every read. The setter writes each part
    ''' through its own setter and, without a separate shipping address, copies the value into the
    ''' shipping coordinate too.
    ''' </summary>
    Public Property BillingAddress() As ContactAddress
        Get
            Return New ContactAddress() With {.Address1 = Address1, .Address2 = Address2, .City = City, .CountryInfo = Me.CountryInfo, .State = State, .Zip = ZipCode}
        End Get
        Set(ByVal value As ContactAddress)
            Address1 = value.Address1
            Address2 = value.Address2
            City = value.City
            State = value.State
            ZipCode = value.Zip
            Me.CountryInfo = value.CountryInfo
            If Not HasShippingAddress Then
                ShipmentAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same as `Insert(Account)`: the parent id is set before `SaveObject`, so the saved row links
    ''' to the given account.
    ''' </summary>
    Friend Sub Update(ByVal account As Account)
        Me._parentID = account.AccountId
        Me.SaveObject()
    End Sub

    ''' <summary>
    ''' Returns Nothing when coordinates are unsupported, so the address setters then skip the
    ''' coordinate update.
    ''' </summary>
    Private Function GetAddressCoord(ByVal autoCreate As Boolean) As Coord
        If Not GlobalCache.Instance.CoordsSupported Then
            Return Nothing
        End If
        Return Me.Coords.GetCoord(Coords.AccountBillingAddressTypeID, 1, Coords.CoordTypeID_AccountBillingAddress, autoCreate)
    End Function

    ''' <summary>
    ''' Loaded children are saved with the main row already written. `refreshNeeded` starts True for
    ''' an insert and is raised when types, products or detail values are rewritten. For example, an
    ''' insert on a non-interactive path with nothing dirty stays True but skips the refresh.
    ''' </summary>
    Private Sub UpdateChildren(ByVal isUpdate As Boolean)
        _lastedit = Date.UtcNow
        If _branches IsNot Nothing Then
            _branches.SaveObject()
        End If
        Dim refreshNeeded As Boolean
        Dim isNewAccount As Boolean
        refreshNeeded = Not isUpdate
        If _accountTypes IsNot Nothing Then
            ' `needSolidify` forces the write after a deep solidify even when the assignments
            ' themselves are unchanged.
            If needSolidify OrElse _accountTypes.IsDirty Then
                refreshNeeded = True
                _accountTypes.Update(Me)
            End If
        End If
        If _accountProducts IsNot Nothing Then
            If needSolidify OrElse _accountProducts.IsDirty Then
                _accountProducts.Update(Me)
                refreshNeeded = True
            End If
        End If
        If _coords IsNot Nothing Then
            _coords.SaveObject()
        End If
        If _optionDatas IsNot Nothing Then
            _optionDatas.Update(Me)
        End If
        isNewAccount = Not isUpdate
        ' With native custom fields the values go to the extension table and the detail collection
        ' is just marked saved. The batch is then told the account is not new.
        If ConnectionManager.CustomFieldsNative Then
            UpdateExtensionTable("Accounts", "AccountId")
            isNewAccount = False
            If _detailDatas IsNot Nothing Then
                _detailDatas.MarkAsSaved()
            End If
        ElseIf _detailDatas IsNot Nothing Then
            If needSolidify OrElse _detailDatas.IsDirty Then
                _detailDatas.Update(Me)
                refreshNeeded = True
            End If
        End If
        If _tabDatas IsNot Nothing Then
            _tabDatas.Update(Me)
        End If
        If _contacts IsNot Nothing Then
            _contacts.Update(Me)
        End If
        If _opportunities IsNot Nothing Then
            _opportunities.Update(Me)
        End If
        If _quotations IsNot Nothing Then
            _quotations.Update(Me)
        End If
        If _sales IsNot Nothing Then
            _sales.Update(Me)
        End If
        If _notes IsNot Nothing Then
            _notes.SaveObject()
        End If
        If _subs IsNot Nothing Then
            _subs.Update(Me)
        End If
        If _relationships IsNot Nothing Then
            _relationships.SaveObject()
        End If
        If _sharedPermissions.HasValue Then
            ' The cached shared permissions are assigned onto a freshly read permissions object
            ' for this account.
            Dim permissions = ObjectPermissions.ReadForObject(AccountId, ObjectTypeID.AccountID, False)
            permissions.SharedPermissions = _sharedPermissions.Value
        End If
        ' Cleared after all children are written, so the forced rewrite applies to one save only.
        needSolidify = False
        ConnectionManager.BatchAccumulator.RegisterUpdateAccount(_accountId, isNewAccount)
        ' Extended fields are re-read and the batch view refreshed only for updates or interactive
        ' saves, and only when type, product or detail data was written.
        If IsInteractive OrElse isUpdate Then
            If refreshNeeded Then
                FetchExtendedFields(GetExtendedFields(False))
                ConnectionManager.BatchAccumulator.Refresh(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Products and types are always yielded, with a flag for whether any assignment is enabled;
    ''' reading them loads those collections. Detail values are included when forced or already
    ''' loaded, so an unforced call never loads them.
    ''' </summary>
    Protected Overrides Iterator Function GetExtendedFields(ByVal forceLoad As Boolean) As IEnumerable(Of IExtendedField)
        Yield New TypeListExtendedField(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS,
                                        AccountsSnapshotHelper.GetFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS),
                                        Me.AccountProducts,
                                        Me.AccountProducts.Any(Function(x) x.Enabled))
        Yield New TypeListExtendedField(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES,
                                        AccountsSnapshotHelper.GetFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES),
                                        Me.AccountTypes,
                                        Me.AccountTypes.Any(Function(x) x.Enabled))
        If forceLoad Then
            For Each detailData In Me.DetailDatas
                Yield detailData
            Next
        ElseIf Me._detailDatas IsNot Nothing Then
            For Each detailData In Me._detailDatas
                Yield detailData
            Next
        End If
    End Function

#End Region

#Region " Data Access - Delete "

    ''' <summary>
    ''' Deletes by the current id through the same path as the shared `DeleteAccount`.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(Me._accountId))
    End Sub

    ''' <summary>
    ''' With `OkIfLoading` and no cached contacts it answers `LoadingOk` at once. `LoadInSync` loads
    ''' the contacts. Other modes check only the cached list. Any contact blocks the delete.
    ''' </summary>
    Public Overrides Function CanBeDeletedNow(mode As CheckObjectStateMode) As ManageDataFailureReason
        If mode = CheckObjectStateMode.OkIfLoading AndAlso _contacts Is Nothing Then
            Return ManageDataFailureReason.LoadingOk
        End If
        Dim contactList As Contacts

        If mode = CheckObjectStateMode.LoadInSync Then
            contactList = Me.Contacts
        Else
            contactList = _contacts
        End If
        If contactList IsNot Nothing AndAlso contactList.Any Then
            Return New ManageDataFailureReason("Delete all contacts first")
        End If

        Return ManageDataFailureReason.Success
    End Function

    ''' <summary>
    ''' After the delete, the cached account list is reset so lists stop showing the account.
    ''' </summary>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TAccounts.Delete(criteria.AccountId, Settings.DelArgs(ObjectTypeID.AccountID))
        ' reset accounts list
        GlobalCache.Instance.ResetAccountList()
    End Sub

    ''' <summary>
    ''' A new account has no row, so the call is skipped. After deleting, `MarkNew` makes a later
    ''' save insert the account again.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal account As Account)
        If Me.IsNew Then
            Return
        End If
        Me.DataPortal_DeleteSelf()
        Me.MarkNew()
    End Sub

    ''' <summary>
    ''' Same behaviour as the other overload; the list argument does not affect what is deleted.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal accountList As Accounts)
        If Me.IsNew Then
            Return
        End If
        Me.DataPortal_DeleteSelf()
        Me.MarkNew()
    End Sub

#End Region

#Region "IBusinessObject Members"

    ''' <summary>
    ''' Searches the display name, company phone, description and website; no address or detail
    ''' fields are included.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        Return Me.ContainsText(text, Me.Name, _companyPhone, _description, _website)
    End Function

#End Region

#Region "System.Object Methods"

    ''' <summary>
    ''' Shows the combined account name built from the core and branch names.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.Name()

    End Function

#End Region

#Region " IContactsContainer "

    ''' <summary>
    ''' Same value as `Id` and `AccountId`.
    ''' </summary>
    Public Function GetId() As System.Guid
        Return Me._accountId
    End Function

    ''' <summary>
    ''' Only contacts that are already loaded are searched; the first one with the given id updates
    ''' its meetings and the loop stops.
    ''' </summary>
    Public Sub UpdateMeetings(ByVal contactId As System.Guid)
        If Me._contacts IsNot Nothing Then
            For Each accountContact In Me._contacts
                If accountContact.ContactId = contactId Then
                    accountContact.UpdateMeetings()
                    Return
                End If
            Next
        End If
    End Sub

#End Region

#Region " Id Interface Implementation "

    ''' <summary>
    ''' Returns the account id from `_info`, the same value that `GetIdValue` hands to CSLA.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return Me._accountId
        End Get
    End Property
#End Region

#Region " Serialization "

    ''' <summary>
    ''' Packs the info record, the primary branch's address fields, product and type ids,
    ''' coordinates and detail data. The shared-with permissions are added only for a shared
    ''' account.
    ''' </summary>
    Public Function GetSerializedInfo() As AccountFullInfo Implements ISerializedTo(Of AccountFullInfo).GetSerializedInfo
        Dim ret As New AccountFullInfo()
        ret.Info = _info

        If Me.IsShared Then
            ret.SharedWith = Me.SharedWith
        End If

        ' `GetPrimaryBranch` may promote or create a branch when none is flagged primary.
        Dim primaryBranch = Me.GetPrimaryBranch
        ret.Info.State = primaryBranch.State
        ret.Info.Address1 = primaryBranch.Address1
        ret.Info.Address2 = primaryBranch.Address2
        ret.Info.City = primaryBranch.City
        ret.Info.Zipcode = primaryBranch.Zipcode

        ' Types/Products
        ret.ProductIds = Me.AccountProducts.Select(Function(x) x.AccountProductId).ToArray()
        ret.TypeIds = Me.AccountTypes.Select(Function(x) x.AccountTypeId).ToArray()
        ' Coords, as for a contact: only those holding a value, and only when coords are supported.
        If GlobalCache.Instance.CoordsSupported Then
            ret.Coords = Me.Coords.Where(Function(x) x.HasValue).Select(Function(x) New ContactCoordInfo(x)).ToArray()
        End If
        ' Details
        ret.DetailDatas = Me.DetailDatas
        Return ret
    End Function

    Public ReadOnly Property ContactIds As IEnumerable(Of Guid) Implements IContactsContainer.ContactIds
        Get
            ' `ToArray` takes a snapshot of the contacts, loading them if needed, and the ids are
            ' then projected lazily from that snapshot.
            Return Contacts.ToArray().Select(Function(c) c.ContactId)
        End Get
    End Property

#End Region

#Region " Price Level Support "

    ' warning: shoud be used only from collection of managed objects 
    Protected ReadOnly Property CurrentPriceLevelID As Guid Implements IOwnerDocument.CurrentPriceLevelID
        Get
            ' Forwards the account's own price level to `IOwnerDocument` users.
            Return PriceLevelID
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Type of managed object.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ObjectTypeId As ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            ' Constant for every account, used where code identifies objects by type, as in the
            ' permission and attachment queries.
            Return ObjectTypeID.AccountID
        End Get
    End Property

#Region " INoteContainer implementation "

    ''' <summary>
    ''' Reading `Notes` loads the notes of a saved account on first use.
    ''' </summary>
    Private Function GetAllNotes1() As System.Collections.Generic.IEnumerable(Of IObjectNote) Implements INoteContainer.GetAllNotes
        Return Me.Notes
    End Function

    ''' <summary>
    ''' The most recent note by its date; Nothing when the account has none.
    ''' </summary>
    Private Function GetLastNote() As IObjectNote Implements INoteContainer.GetLastNote
        Return GetAllNotes1().OrderByDescending(Function(note) note.NoteDate).FirstOrDefault()
    End Function

#End Region

#Region " IContactTasksContainer Implementation "

    ''' <summary>
    ''' The tasks and activities of the account's contacts, kept in one list that bound views follow.
    ''' </summary>
    Public ReadOnly Property AllActivities() As IList(Of Object) Implements IContactTasksContainer.AllActivities
        Get
            ' Each read rebuilds the merged list through `EnsureActivitiesCollection` but returns
            ' the same instance.
            Return EnsureActivitiesCollection()
        End Get
    End Property

    Private Function GetActivities() As IBusinessCollection(Of Activity) Implements IContactTasksContainer.GetActivities
        Return Nothing
    End Function

    Private Function GetTasks() As Tasks Implements IContactTasksContainer.GetTasks
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the contact list if needed and asks each contact to refresh its own activities; the
    ''' merged list follows on its next read.
    ''' </summary>
    Public Sub RefreshActivities() Implements IContactTasksContainer.RefreshActivities
        For Each accountContact In Me.Contacts
            accountContact.RefreshActivities()
        Next
    End Sub

#End Region

#Region " Criteria "

    ''' <summary>
    ''' Serializable so CSLA can send it through the data portal; it carries only the account id for
    ''' fetch and delete.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public AccountId As Guid

        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class

    ''' <summary>
    ''' `AccountId` here is the account to exclude from the name match, not the one to find.
    ''' </summary>
    <Serializable()> _
    Private Class NameCriteria
        Public AccountName As String
        Public AccountId As Guid

        Public Sub New(ByVal accountName As String, ByVal accountId As Guid)
            Me.AccountName = accountName
            Me.AccountId = accountId
        End Sub
    End Class

    ''' <summary>
    ''' Lets shared code set a collection's parent from an id alone; its `Id` simply returns
    ''' `ParentId`.
    ''' </summary>
    <Serializable()> _
    Public Structure IdWrapper
        Implements IHasId

        Public ParentId As Guid

        Public ReadOnly Property Id As Guid Implements IHasId.Id
            Get
                Return ParentId
            End Get
        End Property
    End Structure

#End Region

End Class
