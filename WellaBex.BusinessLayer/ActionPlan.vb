' Represents one action plan as an editable CSLA object tied to a contact, an owner user, a plan
' type and a collection of tasks. Rows are loaded through FetchObject, either from a data reader
' or by copying another instance. Every load clears the cached contact, type, owner and task
' objects, so the lazy property getters fetch them again. Saves go through DataPortal_Insert or
' DataPortal_Update, which write the plan row via FillParameters and then hand any loaded tasks to
' UpdateChildren. Validity and dirtiness include the tasks only once they have been loaded.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports System.ComponentModel
Imports Csla
Imports Csla.Validation

<Serializable()> Public NotInheritable Class ActionPlan
    Inherits ClarityObjectCsla(Of ActionPlan)
    Implements IDetailData, IContactRefObject, IAccountRefObject, IInitializableWithAccountAndContact

#Region " Common Methods & Properties "

    Protected Overrides Function CoreConvert() As ActionPlan
        Return Me
    End Function
    ''' <summary>
    ''' Criteria carrying a plan id. DataPortal picks the Create, Fetch or Delete overload whose
    ''' parameter type matches it, and the Create overload for this type ignores the id.
    ''' </summary>
    <Serializable()> Protected Class Criteria
        Public Sub New(ByVal actionPlanId As Guid)
            Me.ActionPlanId = actionPlanId
        End Sub
        Public ActionPlanId As Guid
    End Class
    ''' <summary>
    ''' Criteria for creating a plan bound to a contact. Passing it to DataPortal.Create selects the
    ''' overload that stores ContactId.
    ''' </summary>
    Protected Class RootCriteria
        Public Sub New(ByVal contactId As Guid)
            Me.ContactId = contactId
        End Sub
        Public ContactId As Guid
    End Class
    ''' <summary>
    ''' Matches the text against the start date formatted with ToLongDateString first, then against
    ''' the contact. A plan without a contact id can match only by date.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        If ContainsText(text, _startDate.ToLongDateString) Then Return True
        EnsureContact()
        If _contact IsNot Nothing Then
            Return _contact.ContainsText(text)
        End If
        Return False
    End Function
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return ActionPlanId
        End Get
    End Property
    Public Overrides ReadOnly Property Creation() As DateTime
        Get
            Return _creationDate
        End Get
    End Property
    Public Overrides Property LastEdit() As DateTime
        Get
            Return _lastEdit
        End Get
        Set(ByVal value As DateTime)
            _lastEdit = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Field initializers give every new instance a fresh id and the current local time for
    ''' creation and last edit. FetchObject overwrites them on load, and CopyFieldsFrom does so only
    ''' in ExactCopy mode.
    ''' </summary>
    Private _actionPlanId As Guid = Guid.NewGuid
    Private _creationDate As DateTime = DateTime.Now
    Private _lastEdit As DateTime = DateTime.Now
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ActionPlanId() As Guid
        Get
            Return _actionPlanId
        End Get
    End Property
    ' Property: ActionPlanType
    Private _actionPlanTypeId As Guid = Guid.Empty
    Private _actionPlanType As ActionPlanType = Nothing
    ''' <summary>
    ''' Resolves the type lazily on first read. If the lookup yields Nothing, the name is an empty
    ''' string and the lookup is tried again on the next read.
    ''' </summary>
    Public ReadOnly Property ActionPlanTypeName() As String
        Get
            If _actionPlanType Is Nothing Then
                _actionPlanType = ActionPlanType.GetActionPlanType(_actionPlanTypeId)
            End If
            If _actionPlanType Is Nothing Then
                Return ""
            Else
                Return _actionPlanType.Name
            End If
        End Get
    End Property

    Private _contactId As Guid = Guid.Empty
    ''' <summary>
    ''' Loads the contact only when a contact id is set and nothing is cached. A lookup that finds
    ''' nothing caches ContactInfo.Empty, so later reads don't query again.
    ''' </summary>
    Private Sub EnsureContact()
        If Not _contactId.Equals(Guid.Empty) Then
            If _contact Is Nothing Then
                _contact = ContactInfo.GetContactInfo(_contactId)
                If _contact Is Nothing Then _contact = ContactInfo.Empty
            End If
        End If
    End Sub
    Private _contact As ContactInfo
    Public ReadOnly Property Contact() As String
        Get
            EnsureContact()
            If _contact Is Nothing Then Return ""
            Return _contact.ContactFullName
        End Get
    End Property
    ''' <summary>
    ''' Unlike EnsureContact, these getters cache nothing when the lookup fails. Each later read
    ''' repeats the lookup and returns an empty string, or Guid.Empty for AccountId.
    ''' </summary>
    Public ReadOnly Property Phone() As String
        Get
            If _contactId.Equals(Guid.Empty) Then Return ""
            If _contact Is Nothing Then _contact = ContactInfo.GetContactInfo(_contactId)
            If _contact Is Nothing Then Return ""
            Return _contact.Phone
        End Get
    End Property
    Public ReadOnly Property Email() As String
        Get
            If _contactId.Equals(Guid.Empty) Then Return ""
            If _contact Is Nothing Then _contact = ContactInfo.GetContactInfo(_contactId)
            If _contact Is Nothing Then Return ""
            Return _contact.Email
        End Get
    End Property
    Public ReadOnly Property AccountName() As String
        Get
            If _contactId.Equals(Guid.Empty) Then Return ""
            If _contact Is Nothing Then _contact = ContactInfo.GetContactInfo(_contactId)
            If _contact Is Nothing Then Return ""
            Return _contact.AccountName
        End Get
    End Property
    ''' <summary>
    ''' Derived from the contact rather than stored, so the account follows whichever account the
    ''' current contact belongs to.
    ''' </summary>
    Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            If _contactId.Equals(Guid.Empty) Then Return Guid.Empty
            If _contact Is Nothing Then _contact = ContactInfo.GetContactInfo(_contactId)
            If _contact Is Nothing Then Return Guid.Empty
            Return _contact.AccountId
        End Get
    End Property

    ' This property is readonly and depends on the children status
    Public ReadOnly Property Status() As String
        Get
            ' Starts at "Completed" and switches to "In Process" if any task has that status; any
            ' other task status counts as completed. For example, tasks "Completed" and "In
            ' Process" give "In Process", while a plan with no tasks is "Completed". Reading this
            ' loads the tasks if they aren't loaded yet.
            Dim returnValue As String = "Completed"
            Dim planTask As Task
            For Each planTask In ActionPlanTasks
                If planTask.Status = "In Process" Then
                    returnValue = "In Process"
                End If
            Next
            Return returnValue
        End Get
    End Property

    Private _startDate As DateTime = DateTime.Now
    Public Property StartDate() As DateTime
        Get
            Return _startDate
        End Get
        Set(ByVal value As DateTime)
            ' Assigning the same date does nothing, so it doesn't mark the object dirty.
            If _startDate <> value Then
                _startDate = value
                PropertyHasChanged("StartDate")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Marked obsolete as an error, so any code that references it fails to compile.
    ''' </summary>
    <Obsolete("Use StartDate instead", True)> Public ReadOnly Property StartDateString() As DateTime
        Get
            Return StartDate
        End Get
    End Property

    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            ' Changing the contact drops the cached ContactInfo, so the next read of Contact,
            ' Phone, Email or AccountName looks up the new contact.
            If _contactId.Equals(value) Then Exit Property
            _contactId = value
            _contact = Nothing
            PropertyHasChanged("ContactId")
        End Set
    End Property
    Public Property ActionPlanTypeId() As Guid
        Get
            Return _actionPlanTypeId
        End Get
        Set(ByVal value As Guid)
            ' Drops the cached type so that ActionPlanTypeName reloads it for the new id.
            If _actionPlanTypeId.Equals(value) Then Exit Property
            _actionPlanTypeId = value
            _actionPlanType = Nothing
            PropertyHasChanged("ActionPlanTypeId")
        End Set
    End Property
    Private _ownerId As Guid = Guid.Empty
    Private _ownerUserInfo As UserInfo = Nothing
    Public Property OwnerId() As Guid
        Get
            Return _ownerId
        End Get
        Set(ByVal value As Guid)
            ' Same pattern as ContactId: equal values are ignored and the cached UserInfo is
            ' cleared.
            If _ownerId.Equals(value) Then Exit Property
            _ownerId = value
            _ownerUserInfo = Nothing
            PropertyHasChanged("OwnerId")
        End Set
    End Property
    Public ReadOnly Property OwnerUser() As UserInfo
        Get
            ' The user lookup runs only when an owner id is set. Any exception from the cache is
            ' swallowed and leaves the value Nothing, so Owner shows an empty string and the
            ' lookup is retried on the next read.
            If _ownerUserInfo Is Nothing And (_ownerId <> Guid.Empty) Then
                Try
                    _ownerUserInfo = GlobalCache.Instance.GetUserInfo(_ownerId)
                Catch ex As Exception
                End Try
            End If
            Return _ownerUserInfo
        End Get
    End Property
    Public ReadOnly Property Owner() As String
        Get
            If OwnerUser Is Nothing Then
                Return ""
            Else
                Return OwnerUser.FullName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Friend so that ActionPlans can assign tasks fetched in bulk for many plans at once. While it
    ''' is still Nothing, the getter loads the tasks for this plan alone.
    ''' </summary>
    Friend _actionPlanTasks As Tasks = Nothing
    Public ReadOnly Property ActionPlanTasks() As Tasks
        Get
            If _actionPlanTasks Is Nothing Then
                FetchActionPlanTasks()
            End If
            Return _actionPlanTasks
        End Get
    End Property
    ''' <summary>
    ''' Typed as Object. It starts as an empty AccountDetailDatas collection, and nothing in this
    ''' class replaces it.
    ''' </summary>
    Private _detailDatas As Object = AccountDetailDatas.NewAccountDetailDatas()
    Public ReadOnly Property DetailDatas() As Object
        Get
            Return _detailDatas
        End Get
    End Property
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            ' Tasks that were never loaded can't have been edited, so they are checked only when
            ' present; IsDirty follows the same rule.
            If _actionPlanTasks IsNot Nothing Then
                If Not _actionPlanTasks.IsValid Then Return False
            End If
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then Return True
            If _actionPlanTasks IsNot Nothing Then
                If _actionPlanTasks.IsDirty Then Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' CSLA uses this value as the object's identity.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _actionPlanId
    End Function

#Region " Validation Rules "
    Private Sub AddCustomRules()
        'you can add more instance level custom rules here
    End Sub
    Private Sub AddSharedCustomRules()
        'you can share them with children by adding them here
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        'Auto Generated Code (DO NOT Change manually)
        AddCustomRules()
    End Sub
    Private Sub AddSharedCommonRules()
    End Sub
    Protected Overrides Sub AddBusinessRules()
        'Auto Generated Code (DO NOT Change manually)
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Constructors "

    Private Sub New()
        ' Prevent direct creation
    End Sub
    ''' <summary>
    ''' Used for rows read in bulk by a parent list. The object is a child from the start and is
    ''' loaded straight from the reader's current row.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader, Nothing)
    End Sub
#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' The Criteria id is not used when creating. The new plan keeps the id from its field
    ''' initializer and has no contact.
    ''' </summary>
    Public Shared Function NewActionPlan() As ActionPlan
        Return DataPortal.Create(Of ActionPlan)(New Criteria(Guid.NewGuid))
    End Function
    Public Shared Function NewActionPlan(ByVal contactId As Guid) As ActionPlan
        ' A plan created for a contact needs a real contact id; Guid.Empty is rejected with an
        ' ArgumentException.
        If contactId.Equals(Guid.Empty) Then
            Throw New ArgumentException("conactId")
        Else
            Return DataPortal.Create(Of ActionPlan)(New RootCriteria(contactId))
        End If
    End Function
    Friend Shared Function GetActionPlan( _
            ByVal reader As Csla.Data.SafeDataReader) As ActionPlan
        Return New ActionPlan(reader)
    End Function
    Public Shared Function GetActionPlan(ByVal actionPlanId As Guid) As ActionPlan
        Return DataPortal.Fetch(Of ActionPlan)(New Criteria(actionPlanId))
    End Function
    ''' <summary>
    ''' Given another ActionPlan, copies its fields. Otherwise re-reads this plan's row by id and
    ''' returns False when the row no longer exists, leaving the fields unchanged.
    ''' </summary>
    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
        If obj IsNot Nothing AndAlso TypeOf obj Is ActionPlan Then
            FetchObject(Nothing, DirectCast(obj, ActionPlan))
            Return True
        Else
            Using reader As New SafeExclusiveDataReader(TActionPlans.SelectOne(_actionPlanId))
                If reader.Read Then
                    FetchObject(reader, Nothing)
                    Return True
                Else
                    Return False
                End If
            End Using
        End If
    End Function

    Friend Sub MarkChild()
        Me.MarkAsChild()
    End Sub

#End Region

#Region " Data Access Portal "

    <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As Criteria)
        ' Insert defaults here
    End Sub
    ''' <summary>
    ''' Only the contact is set here; the id and dates come from the field initializers.
    ''' </summary>
    <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _contactId = criteria.ContactId
    End Sub
    ''' <summary>
    ''' Loads the single row for the id, then runs the validation rules on the loaded values.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader = New SafeExclusiveDataReader(TActionPlans.SelectOne(criteria.ActionPlanId))
            reader.Read()
            FetchObject(reader, Nothing)
            ValidationRules.CheckRules()
        End Using
    End Sub

    ''' <summary>
    ''' Builds a placeholder. The text is kept in _isLoading, which makes IsLoading true and makes
    ''' toString return that text, and MarkOld keeps the object from being treated as new.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        ' Used to mark the object as not loaded
        MarkAsChild()
        _isLoading = data
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Exactly one source is used: the reader row when obj is Nothing, otherwise the other plan's
    ''' fields. Creation and last-edit dates are read as UTC.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal obj As ActionPlan)
        If obj Is Nothing Then
            _actionPlanId = dr.GetGuid("ActionPlanId")
            _actionPlanTypeId = dr.GetGuid("ActionPlanTypeId")
            _startDate = dr.GetDateTime("StartDate")
            _contactId = dr.GetGuid("ContactId")
            _ownerId = dr.GetGuid("OwnerId")
            _creationDate = dr.GetDateTimeUtc("CreationDate")
            _lastEdit = dr.GetDateTimeUtc("LastEditDate")
        Else
            CopyFieldsFrom(obj)
        End If
        ' Cached related objects may belong to the previous contact, type or owner, so they are
        ' cleared and reloaded lazily. The task collection is cleared too, which drops any unsaved
        ' task edits.
        _contact = Nothing
        _actionPlanType = Nothing
        _ownerUserInfo = Nothing
        _actionPlanTasks = Nothing
        MarkOld(True)
    End Sub
    Protected Overrides Sub CopyFieldsFrom(ByVal obj As ActionPlan, ByVal copyInternalID As DuplicateObjectMode)
        ' Only ExactCopy takes over the id and audit dates; other modes keep this instance's own
        ' id and dates.
        If copyInternalID = DuplicateObjectMode.ExactCopy Then
            _actionPlanId = obj._actionPlanId
            _creationDate = obj._creationDate
            _lastEdit = obj._lastEdit
        End If
        _actionPlanTypeId = obj._actionPlanTypeId
        _startDate = obj._startDate
        _contactId = obj._contactId
        _ownerId = obj._ownerId
    End Sub


    Private Sub FetchActionPlanTasks()
        _actionPlanTasks = Tasks.GetTasksForActionPlan(_actionPlanId)
    End Sub

    ''' <summary>
    ''' The id is read back from the table object after the insert, and tasks are saved afterwards
    ''' so they refer to the stored plan id.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim actionPlanTable As New TActionPlans()
        FillParameters(actionPlanTable)
        actionPlanTable.Insert(Me)
        _actionPlanId = actionPlanTable.ActionPlanId
        UpdateChildren()
    End Sub
    ''' <summary>
    ''' Called by ActionPlans.Update. The contact id is taken from the parent contact before saving,
    ''' without raising a property change.
    ''' </summary>
    Friend Sub Insert(ByVal contact As Contact)
        _contactId = contact.ContactId
        MyBase.SaveObject()
    End Sub
    Protected Overrides Sub DataPortal_Update()
        Dim actionPlanTable As New TActionPlans()
        ' IsDirty also counts loaded tasks, so a plan whose only changes are in its tasks still
        ' rewrites its own row before the tasks are saved.
        If Me.IsDirty Then
            FillParameters(actionPlanTable)
            actionPlanTable.Update(Me)
        End If
        UpdateChildren()
    End Sub
    ''' <summary>
    ''' Used for existing child plans saved by the parent list. Because DataPortal_Update is called
    ''' directly here, MarkOld afterwards clears the dirty state.
    ''' </summary>
    Friend Sub Update(ByVal contact As Contact)
        _contactId = contact.ContactId
        DataPortal_Update()
        MarkOld(True)
    End Sub
    ''' <summary>
    ''' Only a loaded task collection is saved, since unloaded tasks have no changes.
    ''' </summary>
    Private Sub UpdateChildren()
        If _actionPlanTasks IsNot Nothing Then
            _actionPlanTasks.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_actionPlanId))
    End Sub
    ''' <summary>
    ''' Deletes the row by id, passing the deletion arguments configured in Settings for the action
    ''' plan object type.
    ''' </summary>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TActionPlans.Delete(criteria.ActionPlanId, Settings.DelArgs(ObjectTypeID.ActionPlanID))
    End Sub

    Friend Sub DeleteSelf()
        ' A new plan has no stored row, so there is nothing to delete.
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
    End Sub
    Private Sub FillParameters(ByVal actionPlanTable As TActionPlans)
        actionPlanTable.ActionPlanId = _actionPlanId
        actionPlanTable.ActionPlanTypeId = _actionPlanTypeId
        actionPlanTable.StartDate = _startDate
        actionPlanTable.ContactId = _contactId
        ' When no owner is set, the current connection's user becomes the owner. Going through the
        ' OwnerId property also raises a property change for it.
        If _ownerId = Guid.Empty Then
            OwnerId = ConnectionManager.UserId
        End If
        actionPlanTable.OwnerId = _ownerId
    End Sub

#End Region

    Public Function GetId() As Guid
        Return _actionPlanId
    End Function

#Region "Loading Logic"

    Dim _isLoading As String
    ''' <summary>
    ''' True only for placeholder instances built with the String constructor.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return Not _isLoading Is Nothing
        End Get
    End Property
    Public Overrides Function toString() As String
        If _isLoading Is Nothing Then
            Return MyBase.toString
        Else
            Return _isLoading
        End If
    End Function
#End Region

#Region " IContactRefObject Members"
    Private ReadOnly Property IContactRefObject_ContactId() As System.Guid Implements WellaBex.CommonData.IContactRefObject.ContactId
        Get
            Return Me.ContactId
        End Get
    End Property
#End Region

#Region "IInitializableWithAccountAndContact"
    ''' <summary>
    ''' Only the contact is applied; accountId is ignored because AccountId is derived from the
    ''' contact.
    ''' </summary>
    Public Sub SetAccountAndContact(ByVal accountId As System.Guid, ByVal contactId As System.Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        Me.ContactId = contactId
        'no need to support accounts here.. only one level binding (account ignored)
    End Sub
#End Region

End Class
