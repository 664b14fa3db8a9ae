' Represents one case as a CSLA business object that wraps an inner record (_innerObj), exposes
' its fields as properties with change notification, and lazily loads custom detail fields and
' attachments as child collections. Data comes in through FetchObject, either from a data reader
' row or by copying another CaseGeneral; detail values are built from the cached case field list,
' then filled from the extension table or the detail table. Saves run SolidifyUpdate, then the
' inner record's Insert or Update, then UpdateChildren, which writes loaded children and registers
' the case with the batch accumulator. IsValid and IsDirty add the state of children that have
' already been loaded to the base state.
#If DESKTOP Then
Imports WellaBex.CommonData

Imports WellaBex.DataLayer
Imports WellaBex.Dal
Imports System.ComponentModel

#End If
Imports Csla.Validation

<Serializable()> _
Public NotInheritable Class CaseGeneral
    Inherits ClarityObjectCsla(Of CaseGeneral)
    Implements WellaBex.IDetailData
    Implements ICase
    Implements WellaBex.BusinessLayer.IInitializableWithAccountAndContact
    Implements WellaBex.IHasDetailDatas

#Region " Properties "
    ''' <summary>
    ''' Calls the base first, then creates a single UpdateScope whose Stamp is kept in _detailStamp;
    ''' when deep, every detail entry gets the same scope, so parent and details share one stamp.
    ''' Reading DetailDatas here loads the details if they have not been loaded yet.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)

        Dim stamp As New UpdateScope
        _detailStamp = stamp.Stamp
        If deep Then
            For Each bj As ObjectDetailData In DetailDatas
                bj.SetUpdated(stamp)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh entry for every field in the cached case field list, keyed to this object's
    ''' Id, then copies only the source values that are non-empty and whose FieldId matches. For
    ''' example, if the source has A="x" and an empty B, and the list holds A and C, the result is
    ''' A="x" and C at its default; B is dropped.
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As CaseGeneral)
        Dim arr As ObjectDetailData() = _
        (From info As ObjectDetailFieldInfo In GlobalCache.Instance.GetCaseDetailFieldList(False) _
        Select New ObjectDetailData(Id, info.DetailFieldId, info.Name, info.DataType, _
                                   info.DataFormat, info.DropDownValues, info.SortOrder, info.Enabled)).ToArray

        For Each dett In source.DetailDatas
            If dett.Value.HasNonEmptyValue Then
                Dim curr As ObjectDetailData = arr.FirstOrDefault(Function(x) x.FieldId = dett.FieldId)
                If curr IsNot Nothing Then curr.Value = dett.Value
            End If
        Next
        ' The collection is replaced only after every value has been copied into the new array.
        _detailDatas = New ObjectDetailDatas(arr)
    End Sub

    ''' <summary>
    ''' Gets the descriptors for the fields that are available in the object
    ''' </summary>
    Public Overrides ReadOnly Property FieldDescriptors() As System.Collections.Generic.IEnumerable(Of CommonData.IDescriptorInfo)
        Get
            ' Descriptors come from the cached field list, not from the loaded detail datas, so
            ' reading them does not trigger a detail load.
            Dim array As ObjectDetailFieldList = GlobalCache.Instance.GetCaseDetailFieldList(False)
            Return array.Cast(Of CommonData.IDescriptorInfo)()
        End Get
    End Property

    ''' <summary>
    ''' Reading DetailDatas here loads the details on first access.
    ''' </summary>
    Public Overrides Function GetDetails() As System.Collections.Generic.IEnumerable(Of IBusinessDetailData)
        Return DetailDatas.Cast(Of IBusinessDetailData)()
    End Function

#End Region

    ''' <summary>
    ''' Returns a new list holding only the detail entries that implement IEditableObject; other
    ''' entries are skipped. Reading DetailDatas here loads the details if needed.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As System.Collections.Generic.IEnumerable(Of System.ComponentModel.IEditableObject)
        Dim l As List(Of IEditableObject) = New List(Of IEditableObject)
        l.AddRange(Me.DetailDatas.OfType(Of IEditableObject)())
        Return l
    End Function

    ''' <summary>
    ''' Returns this same instance; no copy is made.
    ''' </summary>
    Protected Overrides Function CoreConvert() As CaseGeneral
        Return Me
    End Function
    ''' <summary>
    ''' Builds a child that is already marked old and has only Title set. _isLoading is set to True
    ''' here, and nothing in this class sets it back, so IsLoading stays True for objects built this
    ''' way.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        _isLoading = True
        _innerObj.Title = data
        Me.MarkAsChild()
        Me.MarkOld(True)
    End Sub

#Region " Base Properties "

    ''' <summary>
    ''' Shares _lastEditDate with LastEditDate, which serves ICase.LastEdit, so a value set here is
    ''' what that property returns.
    ''' </summary>
    Public Overrides Property LastEdit() As Date
        Get
            Return _lastEditDate
        End Get
        Set(ByVal value As Date)
            _lastEditDate = value
        End Set
    End Property

    Private _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    ''' <summary>
    ''' The Id comes from CaseID, which is read from _innerObj, so it changes whenever _innerObj is
    ''' replaced by a fetch or a copy.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return CaseID
        End Get
    End Property

    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creationDate
        End Get
    End Property
    ''' <summary>
    ''' Text search covers only the notes, title and case number.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        Return ContainsText(text, _innerObj.Notes, _innerObj.Title, _innerObj.CaseNumber)
    End Function

#End Region

#Region " Data Members "

    Public ReadOnly Property CaseID() As Guid Implements ICase.Id
        Get
            Return _innerObj.CaseID
        End Get
    End Property

    ''' <summary>
    ''' Nothing is stored as an empty string. A notification is raised only when the value actually
    ''' differs, so assigning Nothing to empty notes raises none; Title and CaseNumber follow the
    ''' same pattern.
    ''' </summary>
    Public Property Notes() As String Implements ICase.Notes
        Get
            Return _innerObj.Notes
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _innerObj.Notes <> Value Then
                _innerObj.Notes = Value
                PropertyHasChanged("Notes")
            End If
        End Set
    End Property

    Public Property Title() As String Implements ICase.Title
        Get
            Return _innerObj.Title
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _innerObj.Title <> Value Then
                _innerObj.Title = Value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property

    Public Property CaseNumber() As String Implements ICase.CaseNumber
        Get
            Return _innerObj.CaseNumber
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _innerObj.CaseNumber <> Value Then
                _innerObj.CaseNumber = Value
                PropertyHasChanged("CaseNumber")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Guid properties need no null handling; each raises a change notification only when the value
    ''' differs.
    ''' </summary>
    Public Property CreatedActivityID() As Guid Implements ICase.CreatedActivityId
        Get
            Return _innerObj.CreatedActivityID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.CreatedActivityID <> Value Then
                _innerObj.CreatedActivityID = Value
                PropertyHasChanged("CreatedActivityID")
            End If
        End Set
    End Property

    Public Property ClosedActivityID() As Guid Implements ICase.ClosedActivityId
        Get
            Return _innerObj.ClosedActivityID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.ClosedActivityID <> Value Then
                _innerObj.ClosedActivityID = Value
                PropertyHasChanged("ClosedActivityID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clearing _assignedUserInfo forces AssignedUserName to look the user up again, and both names
    ''' are notified because the display name depends on the id.
    ''' </summary>
    Public Property AssignedUserID() As Guid Implements ICase.AssignedUserID
        Get
            Return _innerObj.AssignedUserID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.AssignedUserID <> Value Then
                _innerObj.AssignedUserID = Value
                _assignedUserInfo = Nothing
                PropertyHasChanged("AssignedUserID")
                PropertyHasChanged("AssignedUserName")
            End If
        End Set
    End Property

    Private _assignedUserInfo As UserInfo
    Public ReadOnly Property AssignedUserName() As String
        Get
            ' An empty id returns "" without a lookup. Any exception from the cache is swallowed,
            ' so the name reads as "" and, because the cache field stays Nothing, the lookup is
            ' tried again on the next read.
            If _assignedUserInfo Is Nothing AndAlso AssignedUserID <> Guid.Empty Then
                Try
                    _assignedUserInfo = GlobalCache.Instance.GetUserInfo(AssignedUserID)
                Catch ex As Exception
                End Try
            End If
            If _assignedUserInfo Is Nothing Then Return ""
            Return _assignedUserInfo.FullName
        End Get
    End Property


    Public Property AssignedContactID() As Guid Implements ICase.AssignedContactId
        Get
            Return _innerObj.AssignedContactID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.AssignedContactID <> Value Then
                _innerObj.AssignedContactID = Value
                PropertyHasChanged("AssignedContactID")
            End If
        End Set
    End Property

    Public Property CategoryID() As Guid Implements ICase.CaseCategoryID
        Get
            Return _innerObj.CategoryID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.CategoryID <> Value Then
                _innerObj.CategoryID = Value
                _category = Nothing
                PropertyHasChanged("CategoryID")
                PropertyHasChanged("CategoryName")
            End If
        End Set
    End Property
    Private _category As NamedObject
    Public ReadOnly Property CategoryName() As String
        Get
            ' Unlike the user lookup, there is no Try here, so cache exceptions propagate to the
            ' caller. An id that is not found returns "" and is looked up again on every read.
            If _category Is Nothing AndAlso CategoryID <> Guid.Empty Then
                _category = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CaseCategoryID).Find(CategoryID)
            End If
            If _category Is Nothing Then Return ""
            Return _category.Name
        End Get
    End Property

    Public Property StatusID() As Guid Implements ICase.CaseStatusID
        Get
            Return _innerObj.StatusID
        End Get
        Set(ByVal Value As Guid)
            If _innerObj.StatusID <> Value Then
                _innerObj.StatusID = Value
                _status = Nothing
                PropertyHasChanged("StatusID")
                PropertyHasChanged("StatusName")
            End If
        End Set
    End Property
    Private _status As NamedObject
    Public ReadOnly Property StatusName() As String
        Get
            ' Same lazy lookup as CategoryName, resolved against the case status list.
            If _status Is Nothing AndAlso StatusID <> Guid.Empty Then
                _status = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CaseStatusID).Find(StatusID)
            End If
            If _status Is Nothing Then Return ""
            Return _status.Name
        End Get
    End Property

#End Region

#Region " Children Objects "

    Private _detailDatas As ObjectDetailDatas = Nothing
    Public ReadOnly Property DetailDatas() As ObjectDetailDatas Implements IHasDetailDatas.DetailDatas
        Get
            ' On first read the details are loaded through FetchDetailDatas with no source object;
            ' later reads return the same collection until it is replaced.
            If _detailDatas Is Nothing Then
                FetchDetailDatas(Nothing)
            End If
            Return _detailDatas
        End Get
    End Property

    Private _attachments As ObjectAttachments
    Public ReadOnly Property Attachments() As ObjectAttachments
        Get
            ' When attachments are not supported, this returns Nothing on every read. Otherwise
            ' the collection is created for this CaseID and loaded from the database at once.
            If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
                _attachments = New ObjectAttachments(CaseID, ObjectTypeID.CaseID)
                _attachments.FetchFromDatabase()
            End If
            Return _attachments
        End Get
    End Property

    ''' <summary>
    ''' Children that have not been loaded are treated as valid, so reading IsValid never triggers a
    ''' load.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            If _detailDatas IsNot Nothing AndAlso Not _detailDatas.IsValid Then Return False
            If _attachments IsNot Nothing AndAlso Not _attachments.IsValid Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only loaded children are checked. DataPortal_Update uses MyBase.IsDirty by itself to decide
    ''' whether the case row must be written.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then Return True
            If _detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty Then Return True
            If _attachments IsNot Nothing AndAlso _attachments.IsDirty Then Return True
            Return False
        End Get
    End Property
#End Region

    Protected Overrides Function GetIdValue() As Object
        Return Id
    End Function

    ''' <summary>
    ''' Empty hooks where instance and shared custom rules can be added.
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub

#Region " Shared Business Rules "
    Private Sub AddSharedCustomRules()
    End Sub

#End Region

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()

    End Sub

    ''' <summary>
    ''' Requires Name, limits it to 255 characters, and limits Description to 1024 characters.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 255))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    ''' <summary>
    ''' Shared rules are registered here; the per-instance rules go through
    ''' AddInstanceBusinessRules.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' Private, so instances are built through the shared factory methods or the Friend
    ''' constructors.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub
    ''' <summary>
    ''' Marks the object as a child before fetching, so it is already a child when FetchObject marks
    ''' it old.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal extFields As DatabaseFieldInfo())
        Me.MarkAsChild()
        FetchObject(reader, Nothing, extFields)
    End Sub

    ''' <summary>
    ''' Each new case gets a fresh Guid. DataPortal_Create is RunLocal, so creation happens in the
    ''' calling process.
    ''' </summary>
    Public Shared Function NewCase() As CaseGeneral
        Return Csla.DataPortal.Create(Of CaseGeneral)(New Criteria(Guid.NewGuid))
    End Function

    ''' <summary>
    ''' An empty accountId throws ArgumentException; otherwise the result matches the parameterless
    ''' NewCase.
    ''' </summary>
    Public Shared Function NewCase(ByVal accountId As Guid) As CaseGeneral
        If accountId.Equals(Guid.Empty) Then
            Throw New ArgumentException("accountid")
        End If
        Return Csla.DataPortal.Create(Of CaseGeneral)(New Criteria(Guid.NewGuid))
    End Function

    ''' <summary>
    ''' Builds a case straight from the current reader row, without going through the DataPortal.
    ''' </summary>
    Friend Shared Function GetCase(ByVal reader As Csla.Data.SafeDataReader, ByVal extFields As DatabaseFieldInfo()) As CaseGeneral
        Return New CaseGeneral(reader, extFields)
    End Function

    ''' <summary>
    ''' When no row is found, DataPortal_Fetch leaves the object unfilled; the Id comparison then
    ''' turns a mismatch into Nothing instead of a blank object.
    ''' </summary>
    Public Shared Function GetCase(ByVal id As Guid) As CaseGeneral
        Dim c As CaseGeneral = Csla.DataPortal.Fetch(Of CaseGeneral)(New Criteria(id))

        If c.Id = id Then Return c
        Return Nothing
    End Function

    Public Shared Sub DeleteCase(ByVal id As Guid)
        Csla.DataPortal.Delete(New Criteria(id))
    End Sub

    ''' <summary>
    ''' Given another CaseGeneral, fields are copied from it, and its details are reused unless
    ''' options asks for ResetDetails, which rebuilds blank entries from the field list without
    ''' reading stored values. Otherwise the row is reread by Id; if it is missing, False is
    ''' returned and the current state is left unchanged.
    ''' </summary>
    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
        If obj IsNot Nothing AndAlso TypeOf (obj) Is CaseGeneral Then
            Dim c As CaseGeneral = CType(obj, CaseGeneral)
            FetchObject(Nothing, c, Cases.GetExtFieldNames())
            If options Is Nothing OrElse Not options.ResetDetails Then
                FetchDetailDatas(c)
            Else
                FetchDetailDatasFromDb(True)
            End If
        Else
            Dim extFields As DatabaseFieldInfo() = Cases.GetExtFieldNames()
            Using reader = New SafeExclusiveDataReader( _
                            TCases.SelectOne(Id))
                If reader.Read Then
                    FetchObject(reader, Nothing, extFields)
                Else
                    Return False
                End If
            End Using
            FetchDetailDatas(Nothing)
        End If
        Return True
    End Function

#Region " Data Access "

    ''' <summary>
    ''' RunLocal keeps creation on the client; SetDefault only assigns the id and a UTC creation
    ''' time.
    ''' </summary>
    <Csla.RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        SetDefault(criteria.ID)
    End Sub

    Private Sub SetDefault(ByVal id As Guid)
        _innerObj.CaseID = id
        _creationDate = Date.UtcNow
    End Sub

    ''' <summary>
    ''' When no row matches, the object keeps its default field values.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim extFields As DatabaseFieldInfo() = Cases.GetExtFieldNames()
        Using reader = New SafeExclusiveDataReader( _
                        TCases.SelectOne(criteria.ID))
            If reader.Read Then
                FetchObject(reader, Nothing, extFields)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Only the first row returned by the search is loaded.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As AdvancedSearch)
        Dim extFields As DatabaseFieldInfo() = Cases.GetExtFieldNames()
        Using reader = New SafeExclusiveDataReader( _
                        TCases.SelectAll(criteria.Text, criteria.Data))
            If reader.Read Then
                FetchObject(reader, Nothing, extFields)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Reads the columns by name when no source object is given, or copies fields from obj. Both
    ''' paths end with MarkOld(True), so the result counts as an existing record.
    ''' </summary>
    Private Overloads Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal obj As CaseGeneral, ByVal extFields As DatabaseFieldInfo())
        If obj Is Nothing Then
            _innerObj.CaseID = dr.GetGuid("CaseID")
            _innerObj.CaseNumber = dr.GetString("CaseNumber")
            _innerObj.Title = dr.GetString("Title")
            _innerObj.Notes = dr.GetString("Notes")
            _innerObj.CreatedActivityID = dr.GetGuid("CreatedActivityID")
            _innerObj.ClosedActivityID = dr.GetGuid("ClosedActivityID")
            _innerObj.AssignedUserID = dr.GetGuid("AssignedUserID")
            _innerObj.AssignedContactID = dr.GetGuid("AssignedContactID")
            _innerObj.CategoryID = dr.GetGuid("CategoryID")
            _innerObj.StatusID = dr.GetGuid("StatusID")

            ' generic extended fields 
            FetchExtendedFields(dr, extFields)
        Else
            CopyFieldsFrom(obj)
        End If
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' ExactCopy keeps this object's id unless that id is empty, in which case the cloned source id
    ''' remains; it also copies both dates. For example, an exact copy onto a blank instance ends up
    ''' with the source's id. The other modes assign a new Guid, and DifferentInternalIdAndName also
    ''' makes the case number unique. Cached lookups are shared with the source.
    ''' </summary>
    Protected Overloads Overrides Sub CopyFieldsFrom(ByVal source As CaseGeneral, ByVal mode As DuplicateObjectMode)
        Dim currentId As Guid = Id
        _innerObj = source._innerObj.Clone()
        If mode = DuplicateObjectMode.ExactCopy Then
            If currentId <> Guid.Empty Then _innerObj.CaseID = currentId
            _lastEditDate = source._lastEditDate
            _creationDate = source._creationDate
        Else
            _innerObj.CaseID = Guid.NewGuid
            If mode = DuplicateObjectMode.DifferentInternalIdAndName Then
                _innerObj.CaseNumber = FindUniqueCopyName(_innerObj.CaseNumber)
            End If
        End If
        _category = source._category
        _status = source._status
        _assignedUserInfo = source._assignedUserInfo
        FetchExtendedFields(source)


    End Sub

    Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.BusinessLayer.ICase.LastEdit
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' arrDetails is a deferred query, so every enumeration builds new blank entries for all cached
    ''' fields. modeNew uses only these blanks. Otherwise values are read from the Cases extension
    ''' columns when custom fields are native, or from the detail-table rows for this parent, with
    ''' the blanks supplied alongside.
    ''' </summary>
    Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
        Dim array As ObjectDetailFieldList = GlobalCache.Instance.GetCaseDetailFieldList(False)
        Dim arrDetails As IEnumerable(Of ObjectDetailData) = _
        From info As ObjectDetailFieldInfo In array _
        Select New ObjectDetailData(Id, info.DetailFieldId, info.Name, info.DataType, _
                                   info.DataFormat, info.DropDownValues, info.SortOrder, info.Enabled)
        If modeNew Then
            _detailDatas = New ObjectDetailDatas(arrDetails)
        Else
            If ConnectionManager.CustomFieldsNative Then
                _detailDatas = New ObjectDetailDatas( _
                    array, _
                    DatabaseHelper.Instance.ReadExtendedFields("Cases", CaseID, array), _
                    CaseID, ObjectTypeID.CaseID)
            Else
                Using reader As New SafeExclusiveDataReader(TObjectDetailData.SelectForParent(Id))
                    _detailDatas = ObjectDetailDatas.GetObjectDetailDatas( _
                        reader, array, arrDetails, ObjectTypeID.CaseID)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shallow solidify, inner insert, then children with isUpdate False, which makes
    ''' UpdateChildren treat details as processed.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()

        SolidifyUpdate(False)
        _innerObj.Insert(Me)
        UpdateChildren(False)
    End Sub

    ''' <summary>
    ''' The row is written only when the case's own fields changed, but children are always
    ''' processed.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        SolidifyUpdate(False)
        If MyBase.IsDirty Then
            _innerObj.Update(Me)
        End If
        UpdateChildren(True)
    End Sub

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime
        Get
            Return _creationDate
        End Get
    End Property


    ''' <summary>
    ''' On insert, detailPerformed and needsUpdate both start True; on update, both start False.
    ''' With native custom fields, the extension table is written, details are marked saved and
    ''' needsUpdate is cleared; otherwise loaded details are updated and detailPerformed is set. For
    ''' example, a native update leaves detailPerformed False, so no refresh runs; a non-interactive
    ''' insert skips the refresh as well.
    ''' </summary>
    Private Sub UpdateChildren(ByVal isUpdate As Boolean)
        Dim detailPerformed As Boolean = Not isUpdate
        Dim needsUpdate As Boolean = Not isUpdate
        If ConnectionManager.CustomFieldsNative Then
            needsUpdate = False
            UpdateExtensionTable("Cases", "CaseId")
            If _detailDatas IsNot Nothing Then _detailDatas.MarkAsSaved()
        Else
            If _detailDatas IsNot Nothing Then _detailDatas.Update(CaseID) : detailPerformed = True
        End If
        ' Attachments are saved only if they were loaded.
        If _attachments IsNot Nothing Then _attachments.SaveObject()
        ConnectionManager.BatchAccumulator.RegisterUpdateCase(CaseID, needsUpdate)
        If IsInteractive OrElse isUpdate Then
            If detailPerformed Then
                ConnectionManager.BatchAccumulator.Refresh(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes to DataPortal_Delete with this object's own Id.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(Id))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' The delete arguments come from Settings for the case object type.
        TCases.Delete(criteria.ID, Settings.DelArgs(ObjectTypeID.CaseID))
    End Sub
#End Region
    ''' <summary>
    ''' Gives other code in the assembly access to the protected MarkAsChild.
    ''' </summary>
    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Only AssignedContactID is set, through the property so that a change notification runs;
    ''' accountId is not stored.
    ''' </summary>
    Public Sub SetAccountAndContact(ByVal accountId As System.Guid, ByVal contactId As System.Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        Me.AssignedContactID = contactId
    End Sub

    ''' <summary>
    ''' Serializable so it can be passed through the DataPortal; it carries only the case id.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public ID As Guid

        Public Sub New(ByVal ID As Guid)
            Me.ID = ID
        End Sub
    End Class

    ''' <summary>
    ''' Text and Data are passed straight to TCases.SelectAll by the search fetch.
    ''' </summary>
    <Serializable()> _
    Protected Class AdvancedSearch
        Public Text As String
        Public Data As Object

        Public Sub New()
        End Sub
    End Class
End Class
