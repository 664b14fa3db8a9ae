' Holds a campaign record as a CSLA editable business object: its scalar fields live in an inner
' record object, while detail fields, campaign elements, attachments and related sales are loaded
' only when first requested. Factory methods go through the data portal, whose Create, Fetch,
' Insert, Update and Delete handlers read rows through data readers and write through the inner
' record and table helpers. Validity and dirtiness combine the object's own state with only those
' children that have already been loaded. Saving first solidifies the update, then writes the main
' record, then saves the children and registers the change with a batch accumulator that may
' refresh this instance.
Imports System
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.DAL
Imports WellaBex.MultiCurrency

<Serializable()> _
Partial Public NotInheritable Class Campaign
  Inherits ClarityObjectCsla(Of Campaign)
  Implements IDetailData, ICampaign, IHasDetailDatas, IHasName

  ''' <summary>
  ''' Takes one UpdateScope stamp for the object's detail state; when deep is True, every detail
  ''' data entry is marked updated with that same scope, so the object and its details share one
  ''' stamp.
  ''' </summary>
  Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
    MyBase.DoSolidifyUpdate(deep)
    ' refresh detail fields
    Dim scope As New UpdateScope
    _detailStamp = scope.Stamp
    If deep Then
      For Each detailData As ObjectDetailData In DetailDatas
        detailData.SetUpdated(scope)
      Next
    End If

  End Sub

  ''' <summary>
  ''' Builds a fresh set of detail entries from the current field definitions rather than copying
  ''' the source's set, because the defined fields may differ from those the source was loaded with.
  ''' Only non-empty source values whose field id still exists are carried over. Values for fields
  ''' removed since then are dropped, and new fields start empty.
  ''' </summary>
  Protected Overrides Sub CloneDetailsFrom(ByVal source As Campaign)
    ' detail fields can change between clones
    Dim detailFields As ObjectDetailFieldList = GlobalCache.Instance.GetCampaignDetailFieldList(False)
    Dim detailDatas = (From d As ObjectDetailFieldInfo In detailFields _
      Select New ObjectDetailData(Me.Id, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, _
      d.DropDownValues, d.SortOrder, d.Enabled)).ToArray()
    ' copy values from the source into new detail data objects
    For Each detailData As ObjectDetailData In source.DetailDatas
      If detailData.Value.HasNonEmptyValue Then
        Dim targetDetailData As ObjectDetailData = detailDatas.FirstOrDefault(Function(x) x.FieldId = detailData.FieldId)
        If targetDetailData IsNot Nothing Then targetDetailData.Value = detailData.Value
      End If
    Next
    ' replace detail datas in case clones are not mirror images
    _detailDatas = New ObjectDetailDatas(detailDatas)
  End Sub

#Region " Async sales "

  ''' <summary>
  ''' Runs on the async loader. An empty campaign id returns an empty Sales without querying, which
  ''' covers unsaved and child objects. Otherwise it selects orders whose campaign filter is this id
  ''' and builds Sales from the reader together with the current user's account and contact id sets
  ''' and the sales extension fields.
  ''' </summary>
  Private Shared Function FetchSales(ByVal campaignId As Guid) As Sales
    ' if Id wasn't set yet or it's a child object
    If campaignId = Guid.Empty Then Return New Sales(Nothing, True)
    Dim extFields As DatabaseFieldInfo() = Sales.GetSalesExtFieldNames()

    Dim fillParams As FillRecordParameters = FillRecordParameters.Full
    Dim currentUserAccountsList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    Dim currentUserContactsList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim searchCriteria As New OrderSearchCriteria()
    searchCriteria.campaigns = New Guid() {campaignId}
    Using dr As New SafeExclusiveDataReader(TOrders.SelectAll(Nothing, searchCriteria, fillParams))
      Return Sales.GetSales(dr, currentUserAccountsList, currentUserContactsList, _
                            extFields, fillParams)
    End Using
  End Function

  ''' <summary>
  ''' Blocks until the sales load has finished, so callers always see the complete list.
  ''' </summary>
  Public Function GetAllSales() As Object()
    _sales.EnsureLoadInSync()
    Return _sales.Data.ToArray()
  End Function
  ''' <summary>
  ''' Waits for the sales load like GetAllSales, then flattens the lines of every sale into one
  ''' array, keeping sale order and then line order.
  ''' </summary>
  Public Function GetAllSaleLines() As Object()
    _sales.EnsureLoadInSync()
    Dim result As New List(Of Object)
    For Each sale As Sale In _sales.Data
      For Each line As DocumentItem In sale.GetLines()
        result.Add(line)
      Next
    Next
    Return result.ToArray()
  End Function

  ''' <summary>
  ''' Returns whatever the loader currently holds without waiting for the load, unlike GetAllSales.
  ''' </summary>
  Public ReadOnly Property SalesAsync() As Sales
    Get
      Return _sales.Data
    End Get
  End Property

#End Region

#Region " Detail fields descriptor "

  ''' <summary>
  ''' Descriptors come from the cached campaign detail field list, so they follow the current field
  ''' definitions rather than the loaded detail data.
  ''' </summary>
  Public Overrides ReadOnly Property FieldDescriptors() As IEnumerable(Of IDescriptorInfo)
    Get
      Return GlobalCache.Instance.GetCampaignDetailFieldList(False).Cast(Of IDescriptorInfo)()
    End Get
  End Property

#End Region

#Region " Child editable objects "

  ''' <summary>
  ''' Reading DetailDatas and Elements here triggers their lazy loads, so both child sets are loaded
  ''' once the editable children are enumerated.
  ''' </summary>
  Protected Overrides Function EnumChildEditableObjects() As IEnumerable(Of System.ComponentModel.IEditableObject)
    Dim objs As New List(Of ComponentModel.IEditableObject)
    objs.AddRange(Me.DetailDatas.OfType(Of ComponentModel.IEditableObject)())
    objs.Add(Me.Elements)
    Return objs
  End Function

#End Region

#Region " Solidification "

  Protected Overrides Function CoreConvert() As Campaign
    Return Me
  End Function

#End Region

#Region " Business Methods "

  Public Overrides Property LastEdit() As DateTime
    Get
      Return _lastEditDate
    End Get
    Set(ByVal value As DateTime)
      _lastEditDate = value
    End Set
  End Property

  Private _isLoading As Boolean
  Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
    Get
      Return _isLoading
    End Get
  End Property

  Public Overrides ReadOnly Property Id() As Guid
    Get
      Return Me.CampaignID
    End Get
  End Property

  Public Overrides ReadOnly Property Creation() As DateTime
    Get
      Return Me._creationDate
    End Get
  End Property

  Public Overrides Function ContainsText(ByVal text As String) As Boolean
    Return ContainsText(text, _innerObj.Description, _innerObj.Name)
  End Function

  ''' <summary>
  ''' Id and GetIdValue both resolve to this value held in the inner record.
  ''' </summary>
  Public ReadOnly Property CampaignID() As Guid Implements ICampaign.CampaignID
    Get
      Return _innerObj.CampaignID
    End Get
  End Property

  Public Property Description() As String
    Get
      Return _innerObj.Description
    End Get
    Set(ByVal value As String)
      ' Nothing is normalised to an empty string, so clearing the name and setting it to Nothing
      ' count as the same value and raise no change twice.
      If value Is Nothing Then value = String.Empty
      If _innerObj.Description <> value Then
        _innerObj.Description = value
        PropertyHasChanged("Description")
      End If
    End Set
  End Property

  Public Property Name() As String
    Get
      Return _innerObj.Name
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then value = String.Empty
      If _innerObj.Name <> value Then
        _innerObj.Name = value
        PropertyHasChanged("Name")
      End If
    End Set
  End Property

  Public Overrides Function ToString() As String
    Return Name
  End Function

  Public Property StartDate() As Date
    Get
      Return _innerObj.StartDate
    End Get
    Set(ByVal Value As Date)
      If _innerObj.StartDate <> Value Then
        _innerObj.StartDate = Value
        PropertyHasChanged("StartDate")
      End If
    End Set
  End Property

  ''' <summary>
  ''' A stored null end date reads as 1 January of the year after today. For example, with today in
  ''' year Y a missing end date reports 1 January of Y+1.
  ''' </summary>
  Public Property EndDate() As Date
    Get
      Return _innerObj.EndDate.GetValueOrDefault(New Date(Date.Today.Year + 1, 1, 1))
    End Get
    Set(ByVal Value As Date)
      ' Compares against the getter, so writing the default date while the stored value is null
      ' stores nothing and raises no change.
      If EndDate <> Value Then
        _innerObj.EndDate = Value
        PropertyHasChanged("EndDate")
      End If
    End Set
  End Property

  Public Property StatusId() As Guid
    Get
      Return _innerObj.StatusId
    End Get
    Set(ByVal value As Guid)
      ' StatusName is derived from StatusId through the global cache, so both change notifications
      ' are raised.
      If _innerObj.StatusId <> value Then
        _innerObj.StatusId = value
        PropertyHasChanged("StatusId")
        PropertyHasChanged("StatusName")
      End If
    End Set
  End Property

  Public Property TypeId() As Guid
    Get
      Return _innerObj.TypeId
    End Get
    Set(ByVal value As Guid)
      ' TypeName is looked up from TypeId, so both notifications go out together.
      If _innerObj.TypeId <> value Then
        _innerObj.TypeId = value
        PropertyHasChanged("TypeId")
        PropertyHasChanged("TypeName")
      End If
    End Set
  End Property

  Public ReadOnly Property TypeName() As String
    Get
      Return GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CampaignTypeID).GetName(TypeId)
    End Get
  End Property

  Public ReadOnly Property StatusName() As String
    Get
      Return GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CampaignStatusID).GetName(StatusId)
    End Get
  End Property

  Public Property NumberSent() As Int32
    Get
      Return _innerObj.NumberSent
    End Get
    Set(ByVal Value As Int32)
      If _innerObj.NumberSent <> Value Then
        _innerObj.NumberSent = Value
        PropertyHasChanged("NumberSent")
      End If
    End Set
  End Property

  Public Property ActualCost() As Decimal
    Get
      Return _innerObj.ActualCost
    End Get
    Set(ByVal Value As Decimal)
      If _innerObj.ActualCost <> Value Then
        _innerObj.ActualCost = Value
        PropertyHasChanged("ActualCost")
      End If
    End Set
  End Property

  Public Property ExpectedRevenue() As Decimal
    Get
      Return _innerObj.ExpectedRevenue
    End Get
    Set(ByVal Value As Decimal)
      If _innerObj.ExpectedRevenue <> Value Then
        _innerObj.ExpectedRevenue = Value
        PropertyHasChanged("ExpectedRevenue")
      End If
    End Set
  End Property

  Public Property ExpectedResponse() As Int32
    Get
      Return _innerObj.ExpectedResponse
    End Get
    Set(ByVal Value As Int32)
      If _innerObj.ExpectedResponse <> Value Then
        _innerObj.ExpectedResponse = Value
        PropertyHasChanged("ExpectedResponse")
      End If
    End Set
  End Property

  Public Property OwnerUserID() As Guid
    Get
      Return _innerObj.OwnerUserID
    End Get
    Set(ByVal Value As Guid)
      If _innerObj.OwnerUserID <> Value Then
        _innerObj.OwnerUserID = Value
        ' Clears the cached owner info so OwnerUserName looks up the new owner on its next read.
        _ownerUserInfo = Nothing
        PropertyHasChanged("OwnerUserID")
        PropertyHasChanged("OwnerUserName")
      End If
    End Set
  End Property

  Public ReadOnly Property OwnerUserName() As String
    Get
      ' The user info is looked up once and cached. If the lookup throws, or the owner id is
      ' empty, the name falls back to an empty string.
      If _ownerUserInfo Is Nothing AndAlso Me.OwnerUserID <> Guid.Empty Then
        Try
          _ownerUserInfo = GlobalCache.Instance.GetUserInfo(Me.OwnerUserID)
        Catch ex As Exception

        End Try
      End If
      If _ownerUserInfo Is Nothing Then
        Return ""
      Else
        Return _ownerUserInfo.FullName
      End If
    End Get
  End Property

  Private _detailDatas As ObjectDetailDatas = Nothing
  Public ReadOnly Property DetailDatas() As ObjectDetailDatas Implements IHasDetailDatas.DetailDatas
    Get
      ' if it isn't loaded yet, load now
      If _detailDatas Is Nothing Then
        FetchDetailDatas(Nothing)
      End If
      Return _detailDatas
    End Get
  End Property

  Public Overrides Function GetDetails() As IEnumerable(Of IBusinessDetailData)
    Return DetailDatas.Cast(Of IBusinessDetailData)()
  End Function

  Private _elements As CampaignElements = Nothing
  ''' <summary>
  ''' The loader is created with every instance but only calls FetchSales with this campaign's id
  ''' when sales are requested.
  ''' </summary>
  Private _sales As AsyncLoader(Of Sales) = NewAsyncLoader(Of Sales)(Sales.Loading, AddressOf FetchSales)
  Public ReadOnly Property Elements() As CampaignElements
    Get
      If _elements Is Nothing Then FetchElements()
      Return _elements
    End Get
  End Property

  ' attachments
  Private _attachments As ObjectAttachments
  Public ReadOnly Property Attachments() As ObjectAttachments
    Get
      ' Stays Nothing when attachments are not supported, so callers must handle a null result.
      If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
        _attachments = New ObjectAttachments(CampaignID, ObjectTypeID.CampaignID)
        _attachments.FetchFromDatabase()
      End If
      Return _attachments
    End Get
  End Property

#End Region

#Region " Validation Rules "

  Public Overrides ReadOnly Property IsValid() As Boolean
    Get
      ' Children that were never loaded cannot have been edited, so they are treated as valid.
      Return MyBase.IsValid AndAlso _
        (_elements Is Nothing OrElse _elements.IsValid) AndAlso _
        (_detailDatas Is Nothing OrElse _detailDatas.IsValid) AndAlso _
        (_attachments Is Nothing OrElse _attachments.IsValid)
    End Get
  End Property

  Public Overrides ReadOnly Property IsDirty() As Boolean
    Get
      ' Unloaded children count as clean. MyBase.IsDirty alone reflects only the campaign's own
      ' fields, which DataPortal_Update relies on.
      Return MyBase.IsDirty OrElse _
        (_elements IsNot Nothing AndAlso _elements.IsDirty) OrElse _
        (_detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty) OrElse _
        (_attachments IsNot Nothing AndAlso _attachments.IsDirty)
    End Get
  End Property

  Protected Overrides Function GetIdValue() As Object
    Return Id
  End Function

  Private Sub AddCustomRules()

  End Sub

  Private Sub AddSharedCustomRules()

  End Sub

  Protected Overrides Sub AddInstanceBusinessRules()
    AddCustomRules()
  End Sub

  ''' <summary>
  ''' Name is required and limited to 255 characters, and Description to 1024.
  ''' </summary>
  Private Sub AddSharedCommonRules()
    'required fields
    ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
    'max field length
    ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 255))
    ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
  End Sub

  Protected Overrides Sub AddBusinessRules()

    AddSharedCommonRules()
    Call AddSharedCustomRules()

  End Sub

#End Region

#Region " Factory Methods "

  ''' <summary>
  ''' Creates a lightweight child instance whose description holds the given text. It is flagged as
  ''' loading and marked old, so it is not treated as new or dirty.
  ''' </summary>
  Friend Sub New(ByVal data As String)
    _isLoading = True
    _innerObj.Description = data
    MarkAsChild()
    MarkOld(True)
  End Sub

  Private Sub New()
  End Sub

  ''' <summary>
  ''' Used for rows of a child collection: marked as a child before loading, then filled from the
  ''' current reader row.
  ''' </summary>
  Private Sub New(ByVal reader As SafeDataReader, ByVal extFields As DatabaseFieldInfo())
    MarkAsChild()
    FetchObject(reader, Nothing, extFields)
  End Sub

  Public Shared Function NewCampaign() As Campaign
    Return DataPortal.Create(Of Campaign)(New Criteria(Guid.NewGuid))
  End Function

  Public Shared Function NewCampaign(ByVal source As Campaign) As Campaign
    ' Creates a new object with a fresh id, then copies the source's fields without making an
    ' exact copy.
    Dim cloned As Campaign = DataPortal.Create(Of Campaign)(New Criteria(Guid.NewGuid))
    cloned.DuplicateFrom(source, False)
    Return cloned
  End Function

  Public Shared Function NewCampaign(ByVal accountId As Guid) As Campaign
    If accountId.Equals(Guid.Empty) Then Throw New ArgumentException("accountid")
    Return DataPortal.Create(Of Campaign)(New Criteria(Guid.NewGuid))
  End Function

  ' called from child editable collection item
  Friend Shared Function GetCampaign(ByVal reader As SafeDataReader, _
    ByVal extFields As DatabaseFieldInfo()) As Campaign
    Return New Campaign(reader, extFields)
  End Function

  Public Shared Function GetCampaign(ByVal id As Guid) As Campaign
    Dim item As Campaign = DataPortal.Fetch(Of Campaign)(New Criteria(id))
    ' A fetch that reads no row leaves the loaded id unchanged, so a mismatch means no record was
    ' found and Nothing is returned.
    If item.Id = id Then
      Return item
    Else
      Return Nothing
    End If
  End Function

  Public Shared Sub DeleteCampaign(ByVal id As Guid)
    DataPortal.Delete(New Criteria(id))
  End Sub

#End Region

  ''' <summary>
  ''' With a Campaign argument, copies its fields while keeping this object's id, then takes its
  ''' detail data unless ResetDetails is set, in which case the details are reread from the
  ''' database. Without one, it rereads the row by id and returns False if the row no longer exists.
  ''' </summary>
  Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
    If obj IsNot Nothing AndAlso TypeOf obj Is Campaign Then
      Dim source As Campaign = obj
      FetchObject(Nothing, source, Campaigns.GetExtFieldNames())
      If options Is Nothing OrElse Not options.ResetDetails Then
        FetchDetailDatas(source)
      Else
        FetchDetailDatasFromDb(True)
      End If
    Else
      Dim extFields As DatabaseFieldInfo() = Campaigns.GetExtFieldNames()
      Using dr As New SafeExclusiveDataReader(TCampaigns.SelectOne(Id))
        If dr.Read() Then
          FetchObject(dr, Nothing, extFields)
        Else
          Return False
        End If
      End Using
      FetchDetailDatas(Nothing)
    End If
    Return True
  End Function

#Region " Data Access "

  ' called from user class
  <RunLocal()> _
  Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
    ' RunLocal makes CSLA run this on the calling side, with no trip to a remote data portal.
    SetDefault(criteria.ID)
  End Sub
  Private Sub SetDefault(ByVal id As Guid)
    _innerObj.CampaignID = id
    ' New campaigns default to the current user as owner and today as start date. The creation
    ' time is recorded in UTC.
    _innerObj.OwnerUserID = ConnectionManager.UserId
    _innerObj.StartDate = Date.Today
    _creationDate = DateTime.UtcNow
  End Sub

  Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Dim extFields As DatabaseFieldInfo() = Campaigns.GetExtFieldNames()
    Using dr As New SafeExclusiveDataReader(TCampaigns.SelectOne(criteria.ID))
      If dr.Read() Then FetchObject(dr, Nothing, extFields)
    End Using
  End Sub

  ''' <summary>
  ''' Only the first row matching the search text and criteria is loaded into this object.
  ''' </summary>
  Private Overloads Sub DataPortal_Fetch(ByVal criteria As AdvancedSearch)
    Dim extFields As DatabaseFieldInfo() = Campaigns.GetExtFieldNames()
    Using dr As New SafeExclusiveDataReader(TCampaigns.SelectAll(criteria.Text, criteria.Data))
      If dr.Read() Then FetchObject(dr, Nothing, extFields)
    End Using
  End Sub

  ''' <summary>
  ''' Fills the object either from the current reader row (obj is Nothing) or from another Campaign.
  ''' Either way it ends by marking the object old, so the loaded state counts as saved.
  ''' </summary>
  Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal obj As Campaign, ByVal extFields As DatabaseFieldInfo())
    If obj Is Nothing Then
      ' read values from the DB
      _innerObj.CampaignID = dr.GetGuid("CampaignID")
      _innerObj.Name = dr.GetString("Name")
      _innerObj.Description = dr.GetString("Description")
      _innerObj.StartDate = dr.GetDateTime("StartDate")
      ' A database null end date is stored as Nothing, which the EndDate getter turns into its
      ' default.
      If Not dr.IsDBNull("EndDate") Then
        _innerObj.EndDate = dr.GetDateTime("EndDate")
      Else
        _innerObj.EndDate = Nothing
      End If
      _innerObj.OwnerUserID = dr.GetGuid("OwnerUserID")
      _innerObj.TypeId = dr.GetGuid("TypeId")
      _innerObj.StatusId = dr.GetGuid("StatusId")
      _innerObj.NumberSent = dr.GetInt32("NumberSent")
      _innerObj.ActualCost = dr.GetDecimal("ActualCost")
      _innerObj.ExpectedRevenue = dr.GetDecimal("ExpectedRevenue")
      _innerObj.ExpectedResponse = dr.GetInt32("ExpectedResponse")
      _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
      _creationDate = dr.GetDateTimeUtc("CreationDate")
      FetchExtendedFields(dr, extFields)
    Else
      ' get current Id so we can keep it
      Dim id As Guid = Me.Id
      ' copy cloned object into this instance
      _innerObj = obj._innerObj.Clone()
      ' restore Id if we had it before
      If id <> Guid.Empty Then
        _innerObj.CampaignID = id
      End If
      _lastEditDate = obj._lastEditDate
      _creationDate = obj._creationDate
      ' copy extended fields
      FetchExtendedFields(obj)
    End If
    MarkOld(True)
  End Sub

  ''' <summary>
  ''' ExactCopy keeps this object's id (when set) and the source's edit and creation times. Any
  ''' other mode assigns a new id, and DifferentInternalIdAndName also renames the copy.
  ''' </summary>
  Protected Overrides Sub CopyFieldsFrom(ByVal source As Campaign, ByVal mode As DuplicateObjectMode)
    Dim id As Guid = Me.Id
    _innerObj = source._innerObj.Clone()
    If mode = DuplicateObjectMode.ExactCopy Then
      ' preserve Id
      If id <> Guid.Empty Then _innerObj.CampaignID = id
      _lastEditDate = source._lastEditDate
      _creationDate = source._creationDate
    Else
      ' replace id and name with unique values
      _innerObj.CampaignID = Guid.NewGuid()
      If mode = DuplicateObjectMode.DifferentInternalIdAndName Then
        ' Only the first name produced by GenerateCopyNames is used; the loop exits after one
        ' assignment.
        For Each copyName As String In GenerateCopyNames(Me.Name)
          _innerObj.Name = copyName
          Exit For
        Next
      End If
    End If
    ' copy extended fields
    FetchExtendedFields(source)
  End Sub

  Public ReadOnly Property LastEditDate() As DateTime
    Get
      Return _lastEditDate
    End Get
  End Property


  Public ReadOnly Property CreationDate() As DateTime
    Get
      Return _creationDate
    End Get
  End Property

#End Region

  ''' <summary>
  ''' New objects get empty entries for every defined field. Saved objects read values either
  ''' directly from the campaign extension table, when custom fields are native, or from the detail
  ''' table keyed by the parent id, merged with the default entries.
  ''' </summary>
  Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
    Dim detailFields As ObjectDetailFieldList = GlobalCache.Instance.GetCampaignDetailFieldList(False)
    Dim detailDatas = From d As ObjectDetailFieldInfo In detailFields _
      Select New ObjectDetailData(Me.Id, d.DetailFieldId, d.Name, d.DataType, d.DataFormat, _
      d.DropDownValues, d.SortOrder, d.Enabled)
    If Me.IsNew Then
      _detailDatas = New ObjectDetailDatas(detailDatas)
    ElseIf ConnectionManager.CustomFieldsNative Then
      ' read directly from extension table
      _detailDatas = New ObjectDetailDatas(detailFields, _
        DatabaseHelper.Instance.ReadExtendedFields( _
          "Campaigns", CampaignID, detailFields), _
        CampaignID, ObjectTypeID.CampaignID)
    Else
      ' read from detail table
      Using dr As New SafeExclusiveDataReader(TObjectDetailData.SelectForParent(Id))
        _detailDatas = ObjectDetailDatas.GetObjectDetailDatas(dr, detailFields, detailDatas, ObjectTypeID.CampaignID)
      End Using
    End If
  End Sub

  Private Sub FetchElements()
    Using reader As New SafeExclusiveDataReader(TCampaignElement.SelectByCampaign(CampaignID))
      _elements = CampaignElements.GetCampaignElements(reader)
    End Using
  End Sub

#Region " Update "

  Protected Overrides Sub DataPortal_Insert()
    ' Solidified without the deep pass before the insert, so the record and detail stamp are set
    ' before anything is written.
    SolidifyUpdate(False)
    _innerObj.Insert(Me)
    UpdateChildren(False)
  End Sub

  Protected Overrides Sub DataPortal_Update()
    SolidifyUpdate(False)
    ' Only the campaign's own dirtiness decides whether the main row is written. Children are
    ' saved in either case, so a change to children alone skips the row update.
    If MyBase.IsDirty Then
      _innerObj.Update(Me)
    End If
    UpdateChildren(True)
  End Sub

  ''' <summary>
  ''' On insert, refresh and the update event start enabled. On update, refresh is enabled only when
  ''' detail data is written to the detail table. Native custom fields are written with the
  ''' extension table, so loaded details are only marked saved and no update event is issued. The
  ''' refresh happens only for interactive objects or on update.
  ''' </summary>
  Private Sub UpdateChildren(ByVal isUpdate As Boolean)
    Dim refresh As Boolean = Not isUpdate
    Dim issueUpdateEvent As Boolean = Not isUpdate
    If ConnectionManager.CustomFieldsNative Then
      UpdateExtensionTable("Campaigns", "CampaignId")
      ' with native custom field support all details are saved right away
      issueUpdateEvent = False
      If Not _detailDatas Is Nothing Then _detailDatas.MarkAsSaved()
    ElseIf Not _detailDatas Is Nothing Then
      _detailDatas.Update(Me.CampaignID)
      refresh = True
    End If
    If Not _elements Is Nothing Then _elements.Update(Me)
    If Not _attachments Is Nothing Then _attachments.SaveObject()
    ' Every save registers the campaign with the batch accumulator, whatever path the children
    ' took.
    ConnectionManager.BatchAccumulator.RegisterUpdateCampaign(CampaignID, issueUpdateEvent)
    ' refresh
    If IsInteractive OrElse isUpdate Then
      If refresh Then ConnectionManager.BatchAccumulator.Refresh(Me)
    End If

  End Sub

#End Region

#Region " Delete "

  Protected Overrides Sub DataPortal_DeleteSelf()
    ' Deleting self goes through the criteria-based delete with this object's id, so both paths
    ' share one table call.
    DataPortal_Delete(New Criteria(Me.Id))
  End Sub

  Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
    ' Delete arguments come from settings for the campaign object type.
    TCampaigns.Delete(criteria.ID, Settings.DelArgs(ObjectTypeID.CampaignID))
  End Sub

#End Region

#Region " Member Classes "

  ''' <summary>
  ''' Serializable so the criteria can pass through the data portal to wherever the handlers run.
  ''' </summary>
  <Serializable()> _
  Protected Class Criteria
    Public ReadOnly ID As Guid

    Public Sub New(ByVal ID As Guid)
      Me.ID = ID
    End Sub
  End Class

  <Serializable()> _
  Protected Class AdvancedSearch
    Public Data As CampaignSearchCriteria
    Public Text As String
    Public Sub New()

    End Sub
  End Class

#End Region

#Region " IHasName "

  ''' <summary>
  ''' Exposes the protected MarkAsChild to code in the same assembly.
  ''' </summary>
  Friend Sub MarkChild()
    MarkAsChild()
  End Sub

  ''' <summary>
  ''' Explicit IHasName implementation that forwards to the public Name property.
  ''' </summary>
  Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
    Get
      Return Name
    End Get
  End Property

#End Region  ' IHasName implementation

End Class
