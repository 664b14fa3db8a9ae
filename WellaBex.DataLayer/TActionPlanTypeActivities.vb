Imports WellaBex.CommonData

''' <summary>
''' Contains data access logic for working with the ActionPlanTypeActivities table of the database
''' </summary>
Public NotInheritable Class TActionPlanTypeActivities
    Implements IHasId

#Region "Properties"
    ''' <summary>
    ''' AssignedToId starts as Guid.Empty, the value Update turns into NULL, so a new activity
    ''' counts as unassigned until someone is set.
    ''' </summary>
    Private _actionPlanTypeActivityId As Guid
    Private _actionPlanTypeId As Guid?
    Private _activityTypeId As Guid?
    Private _regarding As String = String.Empty
    Private _startAfterDays As Integer
    Private _dueAfterDays As Integer
    Private _assignedToId As Guid? = Guid.Empty

    Public Property ActionPlanTypeActivityId() As Guid
        Get
            Return _actionPlanTypeActivityId
        End Get
        Set(ByVal value As Guid)
            _actionPlanTypeActivityId = value
        End Set
    End Property

    Public Property ActionPlanTypeId() As Guid
        Get
            Return _actionPlanTypeId.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            _actionPlanTypeId = value
        End Set
    End Property

    Public Property ActivityTypeId() As Guid
        Get
            Return _activityTypeId.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            _activityTypeId = value
        End Set
    End Property

    ''' <summary>
    ''' Neither day offset is checked here; any Integer, including zero or negative, is stored as
    ''' given.
    ''' </summary>
    Public Property StartAfterDays() As Integer
        Get
            Return _startAfterDays
        End Get
        Set(ByVal value As Integer)
            _startAfterDays = value
        End Set
    End Property

    Public Property DueAfterDays() As Integer
        Get
            Return _dueAfterDays
        End Get
        Set(ByVal value As Integer)
            _dueAfterDays = value
        End Set
    End Property

    ''' <summary>
    ''' Insert and Update send at most 128 characters for this value.
    ''' </summary>
    Public Property Regarding() As String
        Get
            Return _regarding
        End Get
        Set(ByVal value As String)
            _regarding = value
        End Set
    End Property

    Public Property AssignedToId() As Guid
        Get
            Return _assignedToId
        End Get
        Set(ByVal value As Guid)
            _assignedToId = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Deletes an activitieing for the given activityId.
    ''' </summary>
    ''' <param name="actionPlanTypeActivityId">Specifies which activity to delete by its id.</param>
    ''' <returns>Returns True if successful, else False</returns>
    Public Shared Function Delete(actionPlanTypeActivityId As Guid, args As DeleteArgs) As Boolean

        ' The delete check runs before a command is opened, so a refused delete returns False
        ' without touching the table or the sync log.
        Dim deleteHelper = DatabaseHelper.Instance.CheckAllowDelete(actionPlanTypeActivityId)
        If Not deleteHelper.Allowed Then Return False
        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddParameter("@i_ActionPlanTypeActivityId", actionPlanTypeActivityId)
            uow.ExecuteNonQuery("DELETE FROM [ActionPlanTypeActivities] WHERE [ActionPlanTypeActivityId]=@i_ActionPlanTypeActivityId", CommandType.Text, executionSucceeded)
            ' Commit runs inside the Using block, after the DELETE and before the command is
            ' disposed.
            If executionSucceeded Then deleteHelper.Commit(args)
        End Using
        ' The delete is registered for synchronisation when the DELETE succeeded, including
        ' when no row had this id.
        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TActionPlanTypeActivities), actionPlanTypeActivityId)

        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Inserts a new activity record into the database.  The new record's ID field is updated to the new row's ID in the database upon successful Insert
    ''' </summary>
    ''' <returns>Returns True if successful, else returns False</returns>
    Public Function Insert(parentItem As IHasAuditInfo) As Boolean

        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddID("@i_Id", _actionPlanTypeActivityId)
            uow.AddParameter("@i_StartAfterDays", _startAfterDays)
            uow.AddParameter("@i_DueAfterDays", _dueAfterDays)
            uow.AddParameter("@i_Regarding", _regarding, 128)
            uow.AddParameter("@i_AssignedToId", _assignedToId)
            uow.AddParameter("@i_ActionPlanTypeId", _actionPlanTypeId)
            uow.AddParameter("@i_ActivityTypeId", _activityTypeId)
            ' Creation and last edit take the same UTC instant, so on a new row both dates are
            ' equal.
            Dim now As Date = Date.UtcNow
            uow.AddParameter("@LastEdit", now)
            uow.AddParameter("@Creation", now)
            ' The callback calls Update on this same object with the same parent item, so if it
            ' runs it writes the current field values to the row with this id.
            uow.ExecuteNonQuery("INSERT INTO [ActionPlanTypeActivities] ([ActionPlanTypeActivityId],[Regarding],[StartAfterDays],[DueAfterDays],[AssignedToId],[ActionPlanTypeId],[ActivityTypeId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Regarding,@i_StartAfterDays,@i_DueAfterDays,@i_AssignedToId,@i_ActionPlanTypeId,@i_ActivityTypeId,@LastEdit,@Creation)", Function() Update(parentItem), executionSucceeded)
        End Using

        ' On failure the id is reset to Guid.Empty, so callers can tell the object was not stored.
        ' Only a successful insert is registered for synchronisation.
        If Not executionSucceeded Then
            _actionPlanTypeActivityId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Returns a specified activity given its activityId
    ''' </summary>
    ''' <param name="actionPlanTypeActivityId">Specifies the id of the record that needs to be returned.</param>
    ''' <returns>Returns a DataReader for iterating over the results</returns>
    Public Shared Function SelectOne(actionPlanTypeActivityId As Guid) As ExclusiveDataReader

        Dim returnVal As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(False)
            uow.AddParameter("@i_ActionPlanTypeActivityId", actionPlanTypeActivityId)
            ' The left join keeps activities whose ActivityTypeId has no match in ActivityTypes;
            ' their ActivityType column is then NULL.
            Return uow.ExecuteReader("SELECT ActionPlanTypeActivities.*, ActivityTypes.Name AS ActivityType FROM ActionPlanTypeActivities LEFT OUTER JOIN ActivityTypes ON ActionPlanTypeActivities.ActivityTypeId = ActivityTypes.ActivityTypeId WHERE ActionPlanTypeActivities.ActionPlanTypeActivityId = @i_ActionPlanTypeActivityId", CommandType.Text, returnVal)
        End Using

    End Function

    ''' <summary>
    ''' Returns all actionPlanTypeActivities from the database.
    ''' </summary>
    ''' <returns>Returns a DataReader for iterating over the results</returns>
    Public Shared Function SelectAll() As ExclusiveDataReader

        Dim returnVal As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(False)
            Return uow.ExecuteReader("SELECT ActionPlanTypeActivities.*, ActivityTypes.Name AS ActivityType FROM ActionPlanTypeActivities LEFT OUTER JOIN ActivityTypes ON ActionPlanTypeActivities.ActivityTypeId = ActivityTypes.ActivityTypeId", CommandType.Text, returnVal)
        End Using

    End Function

    ''' <summary>
    ''' Returns all actionPlanTypeActivities from the database for the given actionPlanTypeId.
    ''' </summary>
    ''' <returns>Returns a DataReader for iterating over the results</returns>
    Public Shared Function SelectAllByActionPlanType(actionPlanTypeId As Guid) As ExclusiveDataReader

        Dim returnVal As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(False)
            uow.AddParameter("@i_ActionPlanTypeId", actionPlanTypeId)
            ' There is no ORDER BY, so SQL gives no guaranteed order for the activities of a plan
            ' type.
            Return uow.ExecuteReader("SELECT ActionPlanTypeActivities.*, ActivityTypes.Name AS ActivityType FROM ActionPlanTypeActivities LEFT OUTER JOIN ActivityTypes ON ActionPlanTypeActivities.ActivityTypeId = ActivityTypes.ActivityTypeId WHERE ActionPlanTypeActivities.ActionPlanTypeId = @i_ActionPlanTypeId", CommandType.Text, returnVal)
        End Using

    End Function

    ''' <summary>
    ''' Updates the actionPlanTypeActivity's values in the database with the existing object values.
    ''' </summary>
    ''' <returns>Returns true if successful, else false</returns>
    Public Function Update(parentItem As IHasAuditInfo) As Boolean

        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddParameter("@i_StartAfterDays", _startAfterDays)
            uow.AddParameter("@i_DueAfterDays", _dueAfterDays)
            uow.AddParameter("@i_Regarding", _regarding, 128)
            ' An empty Guid is written as NULL rather than as a zero Guid.
            uow.AddParameter("@i_AssignedToId", IIf(_assignedToId.Equals(Guid.Empty), DBNull.Value, _assignedToId))
            uow.AddParameter("@i_ActionPlanTypeId", _actionPlanTypeId)
            uow.AddParameter("@i_ActivityTypeId", _activityTypeId)
            uow.AddParameter("@i_ActionPlanTypeActivityId", _actionPlanTypeActivityId)
            ' The statement reads @LastEditDate, which none of the AddParameter calls above
            ' supplies; AddTimestamp is the only call left to provide it. CreationDate is not
            ' changed.
            uow.AddTimestamp()
            uow.ExecuteNonQuery("UPDATE [ActionPlanTypeActivities] SET [Regarding]=@i_Regarding,[StartAfterDays]=@i_StartAfterDays,[DueAfterDays]=@i_DueAfterDays,[AssignedToId] = @i_AssignedToId, [ActionPlanTypeId] = @i_ActionPlanTypeId, [ActivityTypeId] = @i_ActivityTypeId,[LastEditDate]=@LastEditDate WHERE [ActionPlanTypeActivityId] = @i_ActionPlanTypeActivityId", CommandType.Text, executionSucceeded)
        End Using
        ' The update is registered for synchronisation whether or not a row matched the id.
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Private, so the id is visible through IHasId only; it returns the same value as
    ''' ActionPlanTypeActivityId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ActionPlanTypeActivityId
        End Get
    End Property
End Class
