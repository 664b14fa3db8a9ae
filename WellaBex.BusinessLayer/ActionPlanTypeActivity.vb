' An editable child business object for one activity template inside an action plan type. It holds
' the activity type, assignee, subject text and start and due offsets in days, and it persists
' them through the TActionPlanTypeActivities table class. Instances come from the data portal,
' either with a fresh id or with a parent plan type id, or are built straight from a reader row;
' every one of these paths marks the object as a child. A parent ActionPlanType saves it through
' Insert, Update or DeleteSelf, which copy the parent's id in before any write. FillParameters
' maps the fields onto the table object for both insert and update.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports Csla
Imports Csla.Validation
Imports Csla.Data
Imports System.Data.SqlClient


<Serializable()> _
Public Class ActionPlanTypeActivity
    Inherits CslaBusinessBase(Of ActionPlanTypeActivity)
    Implements WellaBex.CommonData.IHasAuditInfo

#Region " Constructors "

#Region "Criteria"

#Region "Fetch criteria"
    ''' <summary>
    ''' Carries the activity id for create, fetch and delete. Being serializable lets it cross the
    ''' data portal.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public ActionPlanTypeActivityId As Guid
        Public Sub New(ByVal activityId As Guid)
            Me.ActionPlanTypeActivityId = activityId
        End Sub
    End Class

    ''' <summary>
    ''' Carries the parent plan type id. DataPortal.Create picks the DataPortal_Create overload
    ''' whose parameter type matches, so passing this class selects the RootCriteria path.
    ''' </summary>
    Protected Class RootCriteria
        Public ActionPlanTypeId As Guid
        Public Sub New(ByVal planTypeId As Guid)
            Me.ActionPlanTypeId = planTypeId
        End Sub
    End Class

#End Region

#End Region


#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' The key is generated here, so the object has its id before it is ever inserted. The parent
    ''' plan type id stays empty until Insert or Update copies it from the parent.
    ''' </summary>
    Public Shared Function NewActionPlanTypeActivity() As ActionPlanTypeActivity

        Return DataPortal.Create(Of ActionPlanTypeActivity)(New Criteria(Guid.NewGuid))

    End Function


    Public Shared Function NewActionPlanTypeActivity(ByVal actionPlanTypeId As Guid) As ActionPlanTypeActivity

        ' An empty id is rejected because the new activity would otherwise belong to no plan type.
        If actionPlanTypeId.Equals(Guid.Empty) Then Throw New ArgumentException("actionPlanTypeId")
        Return DataPortal.Create(Of ActionPlanTypeActivity)(New RootCriteria(actionPlanTypeId))

    End Function


    ''' <summary>
    ''' Used while a parent reads its rows. The reader must already be positioned on a row.
    ''' </summary>
    Friend Shared Function GetActionPlanTypeActivity(ByVal reader As SafeDataReader) As ActionPlanTypeActivity

        Return New ActionPlanTypeActivity(reader)

    End Function

    Public Shared Function GetActionPlanTypeActivity(ByVal actionPlanTypeActivityId As Guid) As ActionPlanTypeActivity

        Return DataPortal.Fetch(Of ActionPlanTypeActivity)(New Criteria(actionPlanTypeActivityId))

    End Function


    Public Shared Sub DeleteActionPlanTypeActivity(ByVal actionPlanTypeActivityId As Guid)

        DataPortal.Delete(New Criteria(actionPlanTypeActivityId))

    End Sub

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Marking as child comes first so that saving goes through the parent. FetchObject ends with
    ''' MarkOld, so the object starts as existing rather than new.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)

        Me.MarkAsChild()
        Me.FetchObject(reader)

    End Sub
#End Region


#Region " Properties "
    ''' <summary>
    ''' Backing key shared by Id, ActionPlanTypeActivityId and GetIdValue.
    ''' </summary>
    Private _actionPlanTypeActivityId As Guid = Guid.Empty

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _actionPlanTypeActivityId
        End Get
    End Property

    ''' <summary>
    ''' DataObjectField(True, True) flags the property as primary key and identity for data-bound
    ''' designers.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
        Public ReadOnly Property ActionPlanTypeActivityId() As Guid
        Get
            Return _actionPlanTypeActivityId
        End Get
    End Property

    Private _regarding As String = String.Empty
    Public Property Regarding() As String
        Get
            Return _regarding
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the compare and the stored value are never
            ' Nothing. PropertyHasChanged runs only on a real change, so assigning the same text
            ' leaves IsDirty as it was.
            If value Is Nothing Then
                value = String.Empty
            End If
            If _regarding <> value Then
                _regarding = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Day offset that the rule in AddSharedCommonRules keeps at 0 or above. For example, -1 breaks
    ''' the rule and makes the object invalid.
    ''' </summary>
    Private _startAfterDays As Integer = 0
    Public Property StartAfterDays() As Integer
        Get
            Return _startAfterDays
        End Get
        Set(ByVal value As Integer)
            If _startAfterDays <> value Then
                _startAfterDays = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _dueAfterDays As Integer = 0
    Public Property DueAfterDays() As Integer
        Get
            Return _dueAfterDays
        End Get
        Set(ByVal value As Integer)
            If _dueAfterDays <> value Then
                _dueAfterDays = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _actionPlanTypeId As Guid = Guid.Empty
    Public Property ActionPlanTypeId() As Guid
        Get
            Return _actionPlanTypeId
        End Get
        Set(ByVal value As Guid)
            If _actionPlanTypeId <> value Then
                _actionPlanTypeId = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _activityType As String = String.Empty
    Public Property ActivityType() As String
        Get
            Return _activityType
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            ' No PropertyHasChanged is raised here, and FillParameters does not copy this value,
            ' so it only carries the name read from the row.
            If _activityType <> value Then
                _activityType = value
            End If
        End Set
    End Property

    Private _activityTypeId As Guid = Guid.Empty
    Public Property ActivityTypeId() As Guid
        Get
            Return _activityTypeId
        End Get
        Set(ByVal value As Guid)
            If _activityTypeId <> value Then
                _activityTypeId = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _assignedToId As Guid = Guid.Empty
    Public Property AssignedToId() As Guid
        Get
            Return _assignedToId
        End Get
        Set(ByVal value As Guid)
            If _assignedToId <> value Then
                _assignedToId = value
                ' Drops the cached user so that AssignedToUser looks up the new id on its next
                ' read.
                _assignedUserInfo = Nothing
                PropertyHasChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily filled cache of the assignee's user info, keyed by _assignedToId.
    ''' </summary>
    Private _assignedUserInfo As UserInfo = Nothing
    Public ReadOnly Property AssignedToUser() As UserInfo
        Get
            ' A lookup happens only when an id is set and nothing is cached yet. Any exception
            ' from the cache is swallowed and leaves Nothing, so the next read tries again.
            If (_assignedUserInfo Is Nothing) And _
            (_assignedToId <> Guid.Empty) Then
                Try
                    _assignedUserInfo = GlobalCache.Instance.GetUserInfo(_assignedToId)
                Catch
                End Try
            End If
            Return _assignedUserInfo
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string both when there is no assignee and when the user lookup failed.
    ''' </summary>
    Public ReadOnly Property AssignedTo() As String
        Get
            If AssignedToUser Is Nothing Then
                Return ""
            End If
            Return AssignedToUser.FullName
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _actionPlanTypeActivityId
    End Function

    Private Sub AddCustomRules()


    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' In CSLA, AddBusinessRules registers rules shared by the type, while this method adds rules
    ''' to each instance. AddCustomRules adds none.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()
        ' Negative day offsets break these rules, which makes the object invalid and blocks
        ' saving.
        ValidationRules.AddRule(AddressOf CommonRules.IntegerMinValue, New CommonRules.IntegerMinValueRuleArgs("StartAfterDays", 0))
        ValidationRules.AddRule(AddressOf CommonRules.IntegerMinValue, New CommonRules.IntegerMinValueRuleArgs("DueAfterDays", 0))
    End Sub

    Protected Overrides Sub AddBusinessRules()

        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Data Access "

#Region "Fetch"
    ''' <summary>
    ''' RunLocal keeps creation on the client without a trip to the server. The key comes from the
    ''' criteria.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Criteria)

        _actionPlanTypeActivityId = criteria.ActionPlanTypeActivityId
        MarkAsChild()

    End Sub

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)

        ' For a freshly constructed object the field is still empty, so a new Guid is assigned
        ' here.
        If _actionPlanTypeActivityId = Guid.Empty Then _actionPlanTypeActivityId = Guid.NewGuid
        _actionPlanTypeId = criteria.ActionPlanTypeId
        MarkAsChild()

    End Sub


    ''' <summary>
    ''' Loads one row by id, then re-checks rules so that the broken-rule state matches the loaded
    ''' values.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)


        Using reader As New SafeExclusiveDataReader(TActionPlanTypeActivities.SelectOne(criteria.ActionPlanTypeActivityId))

            reader.Read()
            FetchObject(reader)
            ValidationRules.CheckRules()

        End Using

    End Sub


    Public ReadOnly Property CreationDate() As System.DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As System.DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private _creationDate As Date
    Private _lastEditDate As Date

    ''' <summary>
    ''' Column-to-field mapping for every read path. Dates are read as UTC. MarkOld(True) runs last
    ''' so the loaded values do not count as edits.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _actionPlanTypeActivityId = dr.GetGuid("ActionPlanTypeActivityId")
        _actionPlanTypeId = dr.GetGuid("ActionPlanTypeId")
        _activityTypeId = dr.GetGuid("ActivityTypeId")
        _activityType = dr.GetString("ActivityType")
        _assignedToId = dr.GetGuid("AssignedToId")

        _regarding = dr.GetString("Regarding")
        _startAfterDays = dr.GetInt32("StartAfterDays")
        _dueAfterDays = dr.GetInt32("DueAfterDays")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' The id is read back from the table object afterwards, so any key set by the table layer is
    ''' kept.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim table As New TActionPlanTypeActivities
        FillParameters(table)
        table.Insert(Me)
        _actionPlanTypeActivityId = table.ActionPlanTypeActivityId
    End Sub

    ''' <summary>
    ''' Called by the parent. The parent id is copied first so the stored row points at its plan
    ''' type.
    ''' </summary>
    Friend Sub Insert(ByVal actionPlanType As ActionPlanType)
        _actionPlanTypeId = actionPlanType.ActionPlanTypeId
        SaveObject()
    End Sub
#End Region

#Region "Update"
    ''' <summary>
    ''' An unchanged object is not written at all.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Dim table As New TActionPlanTypeActivities
        If IsDirty Then
            FillParameters(table)
            table.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Calls DataPortal_Update directly rather than through the portal, then marks the object old
    ''' so it reads as clean after the parent's save.
    ''' </summary>
    Friend Sub Update(ByVal actionPlanType As ActionPlanType)
        _actionPlanTypeId = actionPlanType.ActionPlanTypeId
        DataPortal_Update()
        MarkOld(True)
    End Sub
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletion of self reuses the criteria path with the object's own id.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_actionPlanTypeActivityId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        ' Settings.DelArgs, keyed by this object type, supplies the extra arguments for the table
        ' delete.
        TActionPlanTypeActivities.Delete(criteria.ActionPlanTypeActivityId, Settings.DelArgs(ObjectTypeID.ActionPlanTypeActivityId))

    End Sub

    ''' <summary>
    ''' A new object was never written, so there is nothing to delete. After deletion MarkNew makes
    ''' a later save insert the row again.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal actionPlanType As ActionPlanType)

        If IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()

    End Sub

#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Copies only the persisted, editable columns. ActivityType and the audit dates are filled
    ''' only from reads.
    ''' </summary>
    Private Sub FillParameters(ByVal actionPlanTypeActivityTable As TActionPlanTypeActivities)
        actionPlanTypeActivityTable.ActionPlanTypeActivityId = _actionPlanTypeActivityId
        actionPlanTypeActivityTable.ActionPlanTypeId = _actionPlanTypeId
        actionPlanTypeActivityTable.ActivityTypeId = _activityTypeId
        actionPlanTypeActivityTable.Regarding = _regarding
        actionPlanTypeActivityTable.AssignedToId = _assignedToId
        actionPlanTypeActivityTable.StartAfterDays = _startAfterDays
        actionPlanTypeActivityTable.DueAfterDays = _dueAfterDays
    End Sub

#End Region

#End Region

End Class
