' Represents a sales lead as a CSLA business object whose field values live in an inner common
' object (_innerObj), with custom field values, tasks, activities, attachments and document items
' held beside it. Shared factories go through DataPortal, which calls the matching
' DataPortal_Create, DataPortal_Fetch or DataPortal_Delete; the fetch paths read a row through
' DataLayer.TLeads and fill the object in FetchObject, which also marks it old. Saving runs
' DataPortal_Insert or DataPortal_Update, which stamp the object, write the inner object, then
' persist children in UpdateChildren and notify the batch accumulator. Lookup by contact data
' tries progressively looser criteria built by SearchLeadUniqueCriteria, and CreateContact turns
' the lead into an account and contact pair.
Imports Csla
Imports WellaBex.IntegrationServices.Outlook
Imports System.ComponentModel
Imports WellaBex.BusinessLayer.Marketing
Imports CS = WellaBex.CommonData

''' <summary>
''' Sealed, serializable lead object; most interface members map straight onto the inner object or
''' the cached child collections.
''' </summary>
<Serializable()> _
Public NotInheritable Class Lead
    Inherits ClarityObjectCsla(Of Lead)
    Implements WellaBex.IDetailData, ILead, IObjectMoniker, IObjectAttachmentsContainer, IContactTasksContainer, IContactInfo, ILeadRefObject, WellaBex.CommonData.IContactRefObject, IOwnerDocument, WellaBex.CommonData.IHasOwner, IHasDetailDatas, ISerializedTo(Of LeadInfo)

    ''' <summary>
    ''' Returns the inner common object, the same reference that RefreshFromCommon replaces.
    ''' </summary>
    Public Overrides Function ToCommonObject() As Object
        Return _innerObj.CommonObject
    End Function

    ''' <summary>
    ''' A lead always reports full info, because every column is read in FetchObject.
    ''' </summary>
    Private ReadOnly Property HasFullInfo() As Boolean Implements IContactData.HasFullInfo
        Get
            Return True
        End Get
    End Property


#Region " Shared Get functions "
    ''' <summary>
    ''' Merges first and last name into one display name, because the EmailInfo fetch path only
    ''' carries a single Name, which DataPortal_Fetch re-parses with ContactName.ParseFullName.
    ''' </summary>
    Public Shared Function GetLead(ByVal companyName As String, ByVal email As String, _
         ByVal phone As String, _
         ByVal firstName As String, _
         ByVal lastName As String, _
         ByVal leadSourceID As Guid) As Lead
        Dim contact As New ContactName()
        contact.FirstName = firstName
        contact.LastName = lastName
        Dim Info As New Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo()
        Info.Email = email
        Info.Name = contact.GetShortEditableName()
        Return GetLead(Info, companyName, phone, leadSourceID)
    End Function

    ''' <summary>
    ''' A null leadSourceID becomes Guid.Empty, meaning no source filter in the search variations.
    ''' DataPortal always builds a Lead, so a result whose LeadID is still empty means no variation
    ''' matched and Nothing is returned.
    ''' </summary>
    Public Shared Function GetLead(ByVal data As Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo, _
            Optional ByVal companyName As String = "", _
            Optional ByVal phone As String = "", _
            Optional ByVal leadSourceID As Guid? = Nothing) As Lead

        Dim info As New EmailInfo() With { _
         .Info = data, _
         .CompanyName = companyName, _
         .LeadSourceID = leadSourceID.GetValueOrDefault(), _
         .PhoneNumber = phone}
        Dim item As Lead = DataPortal.Fetch(Of Lead)(info)
        If item.LeadID <> Guid.Empty Then Return item
        Return Nothing
    End Function

    ''' <summary>
    ''' Search key for the e-mail and phone lookup; GetVariations expands it into an ordered list of
    ''' looser keys.
    ''' </summary>
    Private Structure SearchLeadUniqueCriteria
        Public LeadSourceID As Guid
        Public PhoneNumber As String
        Public Email As String
        Public FirstName As String
        Public LastName As String

        ''' <summary>
        ''' Returns a copy of the structure, so clearing a field on the clone leaves the original
        ''' key intact for later variations.
        ''' </summary>
        Private Function Clone() As SearchLeadUniqueCriteria
            Return DirectCast(Me.MemberwiseClone(), SearchLeadUniqueCriteria)
        End Function


        Public Function GetVariations(ByVal leadSourceIdOnly As Boolean) As IEnumerable(Of SearchLeadUniqueCriteria)
            Return Me.GetVariations(leadSourceIdOnly, True)
        End Function

        ''' <summary>
        ''' Yields the exact key first, then the key without e-mail, then without phone, then an
        ''' all-empty key when a source was set. Example: {Email "a@x", Phone "123", Source S} with
        ''' (False, True) yields (a@x,123,S), ("",123,S), (a@x,"",S), then the empty key. Recursive
        ''' calls use (True, False), so each clone yields only itself.
        ''' </summary>
        Public Iterator Function GetVariations(ByVal leadSourceIdOnly As Boolean, ByVal withEmpty As Boolean) As IEnumerable(Of SearchLeadUniqueCriteria)
            Yield Me
            If Not leadSourceIdOnly Then
                If Not String.IsNullOrEmpty(Me.Email) Then
                    Dim clo As SearchLeadUniqueCriteria = Me.Clone()
                    clo.Email = ""
                    ' The clone still has a phone number, but recursing with leadSourceIdOnly True
                    ' stops it from dropping that too.
                    For Each v In clo.GetVariations(True, False)
                        Yield v
                    Next
                End If
                If Not String.IsNullOrEmpty(Me.PhoneNumber) Then
                    Dim clo As SearchLeadUniqueCriteria = Me.Clone()
                    clo.PhoneNumber = ""
                    For Each v In clo.GetVariations(True, False)
                        Yield v
                    Next
                End If
            End If
            ' When no source was given, the base key already has an empty source, so the extra
            ' empty key is skipped.
            If withEmpty AndAlso Me.LeadSourceID <> Guid.Empty Then
                Yield New SearchLeadUniqueCriteria()
            End If
        End Function
    End Structure

    ''' <summary>
    ''' Two passes, with the first row found winning: first by e-mail and phone over all looser
    ''' variations, then by parsed first and last name plus company. When nothing matches, no fields
    ''' are loaded and GetLead returns Nothing.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal info As EmailInfo)

        ' The extended column list is read once and reused by whichever FetchObject call succeeds.
        Dim fields As DAL.DatabaseFieldInfo() = Leads.GetExtFieldNames()

        Dim recipient As Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo = info.Info
        Dim _
            baseCriteria As SearchLeadUniqueCriteria = _
                New SearchLeadUniqueCriteria() With {.Email = recipient.Email, _
                    .PhoneNumber = info.PhoneNumber, .LeadSourceID = info.LeadSourceID}

        Dim rdr As DataLayer.ExclusiveDataReader
        ' The contact-data pass is skipped when both e-mail and phone are empty, since every
        ' variation would then differ only by source.
        If Not String.IsNullOrEmpty(baseCriteria.Email) OrElse Not String.IsNullOrEmpty(baseCriteria.PhoneNumber) Then
            ' Variations are tried in priority order, so an exact e-mail and phone match beats a
            ' partial one.
            For Each criteria In baseCriteria.GetVariations(False)
                rdr = DataLayer.TLeads.SelectByName(Nothing, criteria.Email, criteria.PhoneNumber, Nothing, Nothing, criteria.LeadSourceID)
                ' SelectByName can return Nothing, so the reader is wrapped only when one exists.
                If rdr IsNot Nothing Then
                    Using safeReader As New SafeExclusiveDataReader(rdr)
                        'get data if exists
                        If safeReader.Read() Then
                            FetchObject(safeReader, Nothing, fields)
                            'refresh business rules to remove possible conflicts with loaded subcollections
                            Me.ValidationRules.CheckRules()
                            Return
                        End If
                    End Using
                End If
            Next
        End If
        ' The name pass runs only when the recipient has a display name and it parses to a
        ' non-empty first name.
        If Not String.IsNullOrEmpty(recipient.Name) Then
            Dim _
                contact As _
                    ContactName =
                        ContactName.ParseFullName(recipient.Name)
            If Not String.IsNullOrEmpty(contact.FirstName) Then


                ' With leadSourceIdOnly True this yields the base key and then, if a source was
                ' set, the empty key. Names are therefore searched within the source first, then
                ' without a source filter.
                For Each criteria In baseCriteria.GetVariations(True)

                    ' Only the name pass filters by company name; e-mail and phone are passed as
                    ' Nothing here.
                    rdr = DataLayer.TLeads.SelectByName(
                    info.CompanyName, _
                    Nothing, _
                    Nothing, _
                    contact.FirstName, _
                    contact.LastName, _
                    criteria.LeadSourceID)

                    If rdr IsNot Nothing Then
                        Using safeReader As New SafeExclusiveDataReader(rdr)
                            'get data if exists
                            If safeReader.Read() Then
                                FetchObject(safeReader, Nothing, fields)
                                'refresh business rules to remove possible conflicts with loaded subcollections
                                Me.ValidationRules.CheckRules()
                                Return
                            End If
                        End Using
                    End If

                Next

            End If
        End If
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' All detail values get the same UpdateScope as the lead when deep is True, so they share one
    ''' stamp.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)
        Dim scope As New UpdateScope
        Me._detailStamp = scope.Stamp
        If deep Then
            For Each detItem As ObjectDetailData In DetailDatas
                detItem.SetUpdated(scope)
            Next
        End If
    End Sub

    Public ReadOnly Property ObjectTypeId() As CommonData.ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            Return WellaBex.CommonData.ObjectTypeID.LeadID
        End Get
    End Property

    ''' <summary>
    ''' Cached task list. GetTasks fills it lazily with full records, and RefreshActivities clears
    ''' it so that the next call queries again.
    ''' </summary>
    Private _tasks As Tasks
    ''' <summary>
    ''' Gets tasks linked to this object.
    ''' </summary>
    Public Function GetTasks() As Tasks Implements IContactTasksContainer.GetTasks
        If _tasks Is Nothing Then
            _tasks = GetTasks(DataLayer.FillRecordParameters.Full)
        End If
        Return _tasks
    End Function

    Private Function GetTasks(ByVal fillRecords As DataLayer.FillRecordParameters) As Tasks
        ' Passes this lead's Id as the only non-empty key.
        Return Tasks.FetchChildrenOf(Guid.Empty, Me.Id, Guid.Empty, Guid.Empty, False, fillRecords)
    End Function

    Public Sub RefreshActivities() Implements IContactTasksContainer.RefreshActivities
        _tasks = Nothing
    End Sub

    Public ReadOnly Property AllActivities() As IList(Of Object) Implements IContactTasksContainer.AllActivities
        Get
            ' Builds a new list on each call, tasks first and then activities, with duplicates
            ' under default equality removed by Union.
            Return GetTasks().Cast(Of Object)().Union(GetActivities().Cast(Of Object)()).ToList()
        End Get
    End Property

    Public Function GetActivities() As IBusinessCollection(Of Activity) Implements IContactTasksContainer.GetActivities
        ' Makes sure the activity loader is in sync before the Activities collection is handed
        ' out.
        ActivityLoader.EnsureLoadInSync()
        Return Me.Activities
    End Function

    Public ReadOnly Property TaskContainer() As IContactTasksContainer Implements ILead.TaskContainer
        Get
            Return Me
        End Get
    End Property

    Private ReadOnly Property ILead_ReflectedDetailDatas() As CommonData.IDescriptors Implements ILead.ReflectedDetailDatas
        Get
            Return ReflectedDetailDatas
        End Get
    End Property

#Region " Convertion to account"
    ''<Summary>
    'Tries to map lead record to an company record inside the system. Does not create account if not found.
    '</Summary>
    Public Function CheckAccount() As Account
        Dim refAccountName As Account = Nothing
        If Not String.IsNullOrEmpty(Me.CompanyName) Then
            ' Lookup by company name with Guid.Empty as the second argument. With an empty company
            ' name, no lookup runs and Nothing is returned.
            refAccountName = Account.GetAccount(Me.CompanyName, Guid.Empty)
            'match only on record having default company: 
            'do not reassign record to another company
            If refAccountName IsNot Nothing AndAlso refAccountName.Id = Guid.Empty Then refAccountName = Nothing
        End If
        Return refAccountName
    End Function

    ''' <summary>
    ''' Converts the lead into a new contact owned by ownerId: the account comes from EnsureAccount (found
    ''' by company name or created), the contact takes the lead's name, phones, e-mail, address and custom
    ''' field values and refers back to the lead, and the lead is bound to it (ContactID) and takes the Converted
    ''' status (which sets its close time). The contact is saved; the lead is left for the caller to save.
    ''' </summary>
    Public Function CreateContact(ByVal ownerId As Guid) As Contact
        Dim account As Account = EnsureAccount(ownerId)
        Dim newContact As Contact = If(account IsNot Nothing, Contact.NewContactByAccountID(account.AccountId), Contact.NewContact())
        newContact.ContactName = Me.ContactName
        newContact.Salutation = Me.Salutation
        newContact.Title = Me.Title
        newContact.Phone = Me.Phone
        newContact.PhoneExt = Me.PhoneExt
        newContact.Mobile = Me.Mobile
        newContact.Fax = Me.Fax
        newContact.Email = Me.Email
        newContact.DefaultAddress = Me.DefaultAddress
        newContact.OwnerId = ownerId
        newContact.SetLead(Me)
        ' Save returns the saved instance, so the variable is reassigned before the custom fields
        ' are imported.
        newContact = newContact.Save()
        ' As for the account: the custom field values are imported once the contact exists.
        newContact.DetailDatas.Import(Me.DetailDatas)
        ' Second save, so that the imported custom field values are persisted under the
        ' now-existing contact.
        newContact.SaveObject()
        Me.ContactID = newContact.ContactId
        ' Only the in-memory lead changes here; ContactID and status persist when the caller saves
        ' the lead.
        Me.LeadStatusID = CommonData.ObjectTypeID.LeadStatusID_Converted
        Return newContact
    End Function

    ''' <summary>
    ''' Returns Nothing when the lead has no company name. Otherwise it uses the matching account or
    ''' creates one from the lead's company, website, phone and address. Either way, the lead's
    ''' custom field values are imported into the account and saved.
    ''' </summary>
    Private Function EnsureAccount(ByVal ownerId As Guid) As Account
        Dim refAccountName As Account

        refAccountName = Me.CheckAccount()
        If Not String.IsNullOrEmpty(Me.CompanyName) AndAlso refAccountName Is Nothing Then
            refAccountName = Account.NewAccount()
            refAccountName.CoreName = Me.CompanyName
            refAccountName.Website = Me.Website
            refAccountName.OwnerId = ownerId
            refAccountName.CompanyPhone = Me.Phone
            refAccountName.BillingAddress = Me.DefaultAddress
            refAccountName.SetLead(Me)
            refAccountName.Save()
        End If
        If refAccountName IsNot Nothing Then
            refAccountName.DetailDatas.Import(Me.DetailDatas)
            refAccountName.SaveObject()
        End If

        Return refAccountName
    End Function

#End Region

    ''' <summary>
    ''' Builds fresh custom field values from the current lead field list, all tied to this lead's
    ''' Id. Only non-empty source values whose FieldId is in that list are copied; other source
    ''' values are dropped.
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As Lead)
        Dim fields As ObjectDetailFieldList = GlobalCache.Instance.GetLeadDetailFieldList(False)
        Dim arr As ObjectDetailData() = (From d As ObjectDetailFieldInfo In fields Select New ObjectDetailData(Me.Id, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled)).ToArray()

        For Each sourceCustomFieldValue As ObjectDetailData In source.DetailDatas
            If sourceCustomFieldValue.Value.HasNonEmptyValue Then
                Dim cfv As ObjectDetailData = arr.FirstOrDefault(Function(x) x.FieldId = sourceCustomFieldValue.FieldId)

                If cfv IsNot Nothing Then
                    cfv.Value = sourceCustomFieldValue.Value
                End If
            End If
        Next
        Me._detailDatas = New ObjectDetailDatas(arr)
    End Sub

#Region "Items"
    ''' <summary>
    ''' Document items attached to the lead, loaded lazily on first access to Items.
    ''' </summary>
    Private _items As DocumentItems
    Private Sub FetchItems()
        Dim currency As CurrencyFormat = CurrencyFormat.DefaultCurrency
        ' Items are read with the default currency format, and AssignDocument links each item back
        ' to this lead.
        Using dr As New SafeExclusiveDataReader(DataLayer.TDocumentItems.SelectAllByDocID(Me.Id, 0))
            Me._items = DocumentItems.GetDocumentItems(dr, currency)
            Me._items.AssignDocument(Me)
        End Using
    End Sub

    Public ReadOnly Property Items() As DocumentItems
        Get
            If Me._items Is Nothing Then
                Me.FetchItems()
            End If
            Return Me._items
        End Get
    End Property
#End Region

    Public Overrides ReadOnly Property FieldDescriptors() As IEnumerable(Of CommonData.IDescriptorInfo)
        Get
            Return GlobalCache.Instance.GetLeadDetailFieldList(False).Cast(Of CommonData.IDescriptorInfo)()
        End Get
    End Property

    ''' <summary>
    ''' Only the custom field values are exposed as editable children.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As IEnumerable(Of IEditableObject)
        Dim rv As New List(Of IEditableObject)
        rv.AddRange(Me.DetailDatas.OfType(Of IEditableObject)())
        Return rv
    End Function

    Protected Overrides Function CoreConvert() As Lead
        Return Me
    End Function

#Region "Constructors"
    ''' <summary>
    ''' Lightweight placeholder holding only a title. It is marked as child and old, so it is never
    ''' treated as a new record to insert, and _isLoading flags it as not fully loaded.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        MyBase.New()
        Me._isLoading = True
        Me._innerObj.Title = data
        Me.MarkAsChild()
        Me.MarkOld(True)
    End Sub

    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Child built from a reader row supplied by a collection; FetchObject marks it old.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal extFields As DAL.DatabaseFieldInfo())
        MyBase.New()
        Me.MarkAsChild()
        Me.FetchObject(reader, Nothing, extFields)
    End Sub

    ''' <summary>
    ''' The empty criteria ID makes SetDefault generate a new Guid.
    ''' </summary>
    Public Shared Function NewLead(Optional ByVal mode As NewObjectMode = NewObjectMode.Normal) As Lead
        Dim criteria As Criteria = New Criteria(Guid.Empty)
        criteria.ObjectMode = mode
        Return DataPortal.Create(Of Lead)(criteria)
    End Function

#End Region

#Region "Factory Methods"
    ''' <summary>
    ''' Normal mode sets a default-country address and the current user as owner. SearchStub sets
    ''' contact mode Any and status NonExistingGuid, which GetSerializedInfo later omits. Import
    ''' leaves fields as they are. Every mode gets a fresh set of custom field values.
    ''' </summary>
    Protected Sub EnsureNewObjectFields(ByVal objectMode As NewObjectMode)
        Select Case objectMode
            Case NewObjectMode.Import
                'for contacts cache, we provide custom title
            Case NewObjectMode.Normal
                Me.DefaultAddress = New ContactAddress With {.Country = NamedObject.DefaultCountryCode}
                Me.OwnerId = ConnectionManager.UserId
            Case NewObjectMode.SearchStub
                Me.PreferredContactMode = PreferredContactMode.Any
                Me.LeadStatusID = BizUtils.NonExistingGuid
        End Select
        Me._detailDatas = ObjectDetailDatas.GetObjectDetailDatas(GlobalCache.Instance.GetLeadDetailFieldList(False), Nothing, LeadID, ObjectTypeId)
    End Sub

    ''' <summary>
    ''' Creates a new lead under a caller-chosen id; SetDefault keeps any non-empty id.
    ''' </summary>
    Public Shared Function NewStub(ByVal leadID As Guid, ByVal mode As NewObjectMode) As Lead
        If leadID.Equals(Guid.Empty) Then Throw New ArgumentException("leadID")
        Dim criteria As Criteria = New Criteria(leadID)
        criteria.ObjectMode = mode
        Return DataPortal.Create(Of Lead)(criteria)
    End Function
#End Region

#Region " Get Functions "
    Friend Shared Function GetLead(ByVal reader As Csla.Data.SafeDataReader, ByVal extFields As DAL.DatabaseFieldInfo()) As Lead
        Return New Lead(reader, extFields)
    End Function

    ''' <summary>
    ''' If the row does not exist, FetchObject never runs and the Id does not match, so Nothing is
    ''' returned.
    ''' </summary>
    Public Shared Function GetLead(ByVal id As Guid) As Lead
        Dim rv As Lead = DataPortal.Fetch(Of Lead)(New Criteria(id))
        If rv.Id = id Then Return rv
        Return Nothing
    End Function
#End Region

#Region "Delete Methods"
    Public Shared Sub DeleteLead(ByVal id As Guid)
        DataPortal.Delete(New Criteria(id))
    End Sub
#End Region

#Region "Common"

    Public Sub RefreshFromCommon(ByVal common As CS.CLead)
        Me._innerObj.CommonObject = common
    End Sub

#End Region


    ''' <summary>
    ''' Copies field values under this lead's own Id, then takes the source's custom field values.
    ''' </summary>
    Public Overloads Sub CopyFrom(ByVal source As Lead)
        Me.CopyFieldsFrom(source, DuplicateObjectMode.DifferentInternalId)
        Me.FetchDetailDatas(source)
    End Sub

#Region "Refresh"
    ''' <summary>
    ''' Handles three kinds of input. A CLead replaces the inner object directly. A Lead has its
    ''' fields copied, and its detail values too unless ResetDetails asks for empty defaults.
    ''' Anything else reloads from the database and returns False when the row no longer exists,
    ''' leaving the object unchanged.
    ''' </summary>
    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
        Dim newDef As CS.CLead = TryCast(obj, CS.CLead)
        If newDef IsNot Nothing Then
            'direct update
            RefreshFromCommon(newDef)
        ElseIf obj IsNot Nothing AndAlso TypeOf obj Is Lead Then
            Dim newObj As Lead = DirectCast(obj, Lead)
            'copy data
            FetchObject(Nothing, newObj, Leads.GetExtFieldNames())

            If options Is Nothing OrElse Not options.ResetDetails Then
                FetchDetailDatas(newObj)
            Else
                ' modeNew True rebuilds all custom field values empty from the field list instead
                ' of reading stored values.
                FetchDetailDatasFromDb(True)
            End If
        Else
            'fetch data
            Dim fields As DAL.DatabaseFieldInfo() = Leads.GetExtFieldNames()

            Using rdr As New SafeExclusiveDataReader(DataLayer.TLeads.SelectOne(Me.Id))
                If rdr.Read() Then
                    FetchObject(rdr, Nothing, fields)
                Else
                    Return False
                End If
            End Using
            FetchDetailDatas(Nothing)
        End If
        Return True
    End Function

#End Region

#Region "CRUD"
    ''' <summary>
    ''' Runs on the client. Mode-specific fields are set before SetDefault assigns the id and
    ''' creation date.
    ''' </summary>
    <Csla.RunLocal()> Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        EnsureNewObjectFields(criteria.ObjectMode)
        SetDefault(criteria.ID)
    End Sub

    Private Sub SetDefault(ByVal id As Guid)
        If id = Guid.Empty Then
            id = Guid.NewGuid()
        End If
        Me._innerObj.LeadID = id
        Me._creationDate = Date.UtcNow
    End Sub


    ''' <summary>
    ''' A missing row leaves the object unfilled; GetLead(id) relies on that to return Nothing.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim extFields As DAL.DatabaseFieldInfo() = Leads.GetExtFieldNames()

        Using rdr As New SafeExclusiveDataReader(DataLayer.TLeads.SelectOne(criteria.ID))
            If rdr.Read() Then
                FetchObject(rdr, Nothing, extFields)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' With obj Nothing, each column is read from the reader; otherwise fields are copied from obj.
    ''' Both paths end in MarkOld, so the lead is treated as an existing record.
    ''' </summary>
    Private Overloads Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal obj As Lead, ByVal extFields As DAL.DatabaseFieldInfo())
        If obj Is Nothing Then
            'fetch data from reader
            Me._innerObj.LeadID = dr.GetGuid("LeadID")
            Me._innerObj.CompanyName = dr.GetString("CompanyName")
            Me._innerObj.PrefixName = dr.GetString("PrefixName")
            Me._innerObj.FirstName = dr.GetString("FirstName")
            Me._innerObj.MiddleName = dr.GetString("MiddleName")
            Me._innerObj.LastName = dr.GetString("LastName")
            Me._innerObj.SuffixName = dr.GetString("SuffixName")
            Me._innerObj.Salutation = dr.GetString("Salutation")
            Me._innerObj.Title = dr.GetString("Title")
            Me._innerObj.Notes = dr.GetString("Notes")
            Me._innerObj.Phone = dr.GetString("Phone")
            Me._innerObj.PhoneExt = dr.GetString("PhoneExt")
            Me._innerObj.Email = dr.GetString("Email")
            Me._innerObj.Mobile = dr.GetString("Mobile")
            Me._innerObj.Fax = dr.GetString("Fax")
            Me._innerObj.Address = DataLayer.TAddress.Read(dr, "", True, DataLayer.AddressFormatVersion.Current)
            Me._innerObj.Website = dr.GetString("Website")
            Me._innerObj.PreferredContactMode = dr.GetByte("PreferredContactMode")
            Me._innerObj.LeadSourceID = dr.GetGuid("LeadSourceID")
            Me._innerObj.CampaignID = dr.GetGuid("CampaignID")
            Me._innerObj.UniqueExternalID = dr.GetString("UniqueExternalID")
            Me._creationDate = dr.GetDateTimeUtc("CreationDate")
            Me._lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            ' Null assignment and close times stay Nothing rather than becoming a default date.
            Me._innerObj.AssignedUtc = If(dr.IsDBNull("AssignedUtc"), CType(Nothing, Date?), dr.GetDateTime("AssignedUtc"))
            Me._innerObj.ClosedUtc = If(dr.IsDBNull("ClosedUtc"), CType(Nothing, Date?), dr.GetDateTime("ClosedUtc"))
            Me._innerObj.EmployeeID = dr.GetGuid("EmployeeID") 'Owner
            Me._innerObj.LeadStageID = dr.GetGuid("LeadStageID")
            Me._innerObj.LeadQualityID = dr.GetGuid("LeadQualityID")
            Me._innerObj.LeadStatusID = dr.GetGuid("LeadStatusID")
            Me._innerObj.ContactID = dr.GetGuid("ContactID")
            Me._innerObj.LeadViewModeID = dr.GetInt32("LeadViewModeID")

            'read extended fields
            Me.FetchExtendedFields(dr, extFields)
        Else
            'values are already filled by Clone()
            'fetch values from filled object
            Me.CopyFieldsFrom(obj)
        End If
        Me.MarkOld(True)
    End Sub

    ''' <summary>
    ''' ExactCopy keeps the Id read after cloning, when non-empty, plus the source dates. Other
    ''' modes restore the Id captured before cloning, so the copy keeps its own identity.
    ''' </summary>
    Protected Overloads Overrides Sub CopyFieldsFrom(ByVal source As Lead, ByVal mode As DuplicateObjectMode)
        Dim id As Guid = Me.Id
        Me._innerObj = source._innerObj.Clone()
        If mode = DuplicateObjectMode.ExactCopy Then
            Dim newId As Guid = Me.Id
            If newId <> Guid.Empty Then
                Me._innerObj.LeadID = newId
            End If
            Me._lastEditDate = source._lastEditDate
            Me._creationDate = source._creationDate
        Else
            Me._innerObj.LeadID = id

            If mode = DuplicateObjectMode.DifferentInternalIdAndName Then
                ' Tries generated names until GetLead finds no lead with the same company, first
                ' name, last name and source. With e-mail and phone as Nothing, that lookup runs
                ' only the name pass. If every name is taken, the last generated one remains.
                For Each newName In GenerateCopyNames(Me._innerObj.LastName, 32)
                    Me._innerObj.LastName = newName
                    If Lead.GetLead(_innerObj.CompanyName, Nothing, Nothing, _innerObj.FirstName, _innerObj.LastName, _innerObj.LeadSourceID) Is Nothing Then
                        Exit For
                    End If
                Next
            End If
        End If

        ' Cached related objects are carried over from the source instead of being reloaded.
        Me._contact = source._contact
        Me._employeeUserInfo = source._employeeUserInfo
        Me._leadStage = source._leadStage
        Me._leadQuality = source._leadQuality

        FetchExtendedFields(source)

    End Sub

#Region "Detail Datas"

    Public ReadOnly Property LastEditDate() As Date Implements ILead.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Public ReadOnly Property CreationDate() As Date
        Get
            Return Me._creationDate
        End Get
    End Property


    ''' <summary>
    ''' modeNew gives empty defaults. Otherwise values come either from the native Leads extension
    ''' table or from the detail data table, with the defaults supplying fields that have no stored
    ''' row.
    ''' </summary>
    Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
        Dim fields As ObjectDetailFieldList = GlobalCache.Instance.GetLeadDetailFieldList(False)
        Dim defaultDyn As IEnumerable(Of ObjectDetailData) = (From d As ObjectDetailFieldInfo In fields Select New ObjectDetailData(Me.Id, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled))

        If modeNew Then
            Me._detailDatas = New ObjectDetailDatas(defaultDyn)
        Else
            If ConnectionManager.CustomFieldsNative Then
                Me._detailDatas = New ObjectDetailDatas(fields, DataLayer.DatabaseHelper.Instance.ReadExtendedFields("Leads", LeadID, fields), LeadID, CommonData.ObjectTypeID.LeadID)
            Else
                Using rdr As New SafeExclusiveDataReader(DataLayer.TObjectDetailData.SelectForParent(Me.Id))
                    Me._detailDatas = ObjectDetailDatas.GetObjectDetailDatas(rdr, fields, defaultDyn, Me.ObjectTypeId)
                End Using
            End If
        End If
    End Sub

#End Region

#Region "Insert"
    ''' <summary>
    ''' Stamps the lead before the insert, then saves children with isUpdate False.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        SolidifyUpdate(False)

        Me._innerObj.Insert(Me)

        Me.UpdateChildren(False)
    End Sub

#End Region

#Region "Update"
    ''' <summary>
    ''' The inner object is written only when dirty, but children are always processed because they
    ''' can change on their own.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        SolidifyUpdate(False)
        If MyBase.IsDirty Then
            Me._innerObj.Update(Me)
        End If

        Me.UpdateChildren(True)
    End Sub

    ''' <summary>
    ''' Only when needRefetch holds False does it scan the collection, setting it to True on the
    ''' first item that is still loading or dirty. The collection is then updated either way.
    ''' </summary>
    Private Sub UpdateChild(ByVal col As IUpdateableChild(Of Lead), ByRef needRefetch As Boolean?)
        If col IsNot Nothing Then
            If needRefetch.HasValue AndAlso Not needRefetch.Value AndAlso TypeOf col Is IEnumerable Then
                For Each value In DirectCast(col, IEnumerable)
                    If value IsNot Nothing AndAlso TypeOf value Is WellaBex.IDetailData AndAlso DirectCast(value, WellaBex.IDetailData).IsLoading Then
                        needRefetch = True
                        Exit For
                    End If
                    If TypeOf value Is Csla.Core.BusinessBase Then
                        If DirectCast(value, Csla.Core.BusinessBase).IsDirty Then
                            needRefetch = True
                            Exit For
                        End If
                    End If
                Next
            End If
            col.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Both flags start True on insert and False on update. Native custom fields update the
    ''' extension table and clear needRefetch; otherwise the detail rows are saved and a refresh is
    ''' forced. Example: an update without native fields and with loaded values registers
    ''' needRefetch False and then refreshes.
    ''' </summary>
    Private Sub UpdateChildren(ByVal isUpdate As Boolean)
        Dim needRefresh As Boolean = Not isUpdate
        Dim needRefetch As Boolean = Not isUpdate
        If ConnectionManager.CustomFieldsNative Then
            UpdateExtensionTable("Leads", "LeadId")
            needRefetch = False
            If _detailDatas IsNot Nothing Then
                _detailDatas.MarkAsSaved()
            End If
        Else
            If _detailDatas IsNot Nothing Then
                _detailDatas.Update(LeadID)
                needRefresh = True
            End If
        End If

        ' Activities are saved only if their collection was initialized. Nothing as the flag skips
        ' the dirty scan.
        UpdateChild(Me._activities.DataIfInitialized, Nothing)
        If Me._attachments IsNot Nothing Then
            Me._attachments.SaveObject()
        End If

        ConnectionManager.BatchAccumulator.RegisterUpdateLead(LeadID, needRefetch)

        ' After an insert, the refresh runs only for interactive objects; after an update, it runs
        ' whenever needRefresh is set.
        If (IsInteractive OrElse isUpdate) AndAlso needRefresh Then
            ConnectionManager.BatchAccumulator.Refresh(Me)
        End If
    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deleting self runs the same path as the shared DeleteLead, using this lead's Id.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(Me.Id))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Delete arguments come from Settings for the lead object type.
        DataLayer.TLeads.Delete(criteria.ID, Settings.DelArgs(WellaBex.CommonData.ObjectTypeID.LeadID))
    End Sub

#End Region

#End Region

#Region "CodeAddressable"

    ''' <summary>
    ''' Lets other classes in the assembly mark a lead as a child of their collection.
    ''' </summary>
    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

#End Region

#Region "IObjectAttachmentsContainer Members"

    Private Function GetAttachments() As ObjectAttachments Implements IObjectAttachmentsContainer.GetAttachments
        Return Me.Attachments
    End Function

#End Region

#Region "ILead Members"


    ''' <summary>
    ''' Flattens the lead into a LeadInfo. Owner maps to EmployeeID, and the NonExistingGuid status
    ''' set for search stubs is left out.
    ''' </summary>
    Public Function GetSerializedInfo() As LeadInfo Implements ISerializedTo(Of LeadInfo).GetSerializedInfo
        Dim rv As New LeadInfo
        rv.LeadID = Me.LeadID
        rv.Address = Me.DefaultAddress
        rv.AssignedUtc = Me.AssignedUtc
        rv.ClosedUtc = Me.ClosedUtc
        rv.ContactID = Me.ContactID
        rv.ContactName = Me.ContactName
        rv.Email = Me.Email
        rv.EmployeeID = Me.OwnerId
        rv.LeadQualityID = Me.LeadQualityID
        rv.LeadSourceID = Me.LeadSourceID
        rv.LeadStageID = Me.LeadStageID
        If Me.LeadStatusID <> BizUtils.NonExistingGuid Then rv.LeadStatusID = Me.LeadStatusID
        rv.Fax = Me.Fax
        rv.Mobile = Me.Mobile
        rv.Notes = Me.Notes
        rv.Phone = Me.Phone
        rv.PhoneExt = Me.PhoneExt
        rv.PreferredContactModeID = Me.PreferredContactModeID
        rv.Title = Me.Title
        rv.CompanyName = Me.CompanyName
        rv.CampaignID = Me.CampaignID
        rv.DetailDatas = Me.DetailDatas
        rv.Website = Me.Website
        Return rv
    End Function

#End Region

#Region "IContactInfo Members"

    Private ReadOnly Property IContactInfo_CustomFields() As IEnumerable(Of ILegacyDetailData) Implements IContactInfo.CustomFields
        Get
            Return Me.DetailDatas.Cast(Of ILegacyDetailData)()
        End Get
    End Property

#End Region

    Private Sub SetLead(ByVal leadObject As ILeadRefObject) Implements ILeadRefObject.SetLead

    End Sub

    Private ReadOnly Property ContactRefObject_ContactId() As Guid Implements WellaBex.CommonData.IContactRefObject.ContactId
        Get
            Return Me.ContactID
        End Get
    End Property

    ''' <summary>
    ''' Identifies a lead by ID for fetch, create and delete; ObjectMode is read only by
    ''' DataPortal_Create.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public ID As Guid
        Public ObjectMode As NewObjectMode

        Public Sub New(ByVal ID As Guid)
            Me.ID = ID
        End Sub
    End Class

End Class
