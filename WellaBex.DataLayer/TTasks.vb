' Maps one Tasks row to an object and runs the SQL for it. The fields hold the task's values.
' Insert and Update write them back with parameterised commands, and the shared Select methods
' return readers over filtered, joined result sets. Most selects build their text through
' GetSqlSelect. It fills the %OTHER_SELECT% slot of SQL_SELECT_BASE_FMT with extra columns and
' adds the Leads and Cases joins when TLeads.Supported and TCases.Supported are set, so a WHERE
' fragment may only name tables those joins bring in. Optional columns follow feature flags, and
' Insert and Update must test the same flags. Insert, Update and Delete register with
' DataSyncHelper only after the command reports success.
Imports WellaBex.CommonData.Objects


Public NotInheritable Class TTasks
    Implements IHasId

    Private _taskId As Guid
    Private _name As String
    Private _startDate As DateTime
    Private _endDate As DateTime
    Private _dueDate As DateTime
    Private _completeDate As DateTime
    Private _notes As String
    ''' <summary>
    ''' Stays Nothing until the ContactId setter runs; after any assignment, even of Guid.Empty, it
    ''' holds a value. Insert, Update and LastActivityDateContactsUpdate pass this field itself, not
    ''' the property, to AddParameter.
    ''' </summary>
    Private _contactId As Guid?
    Private _status As String
    ''' <summary>
    ''' Only Insert writes the source object pair; SelectAllByContact can also filter on it.
    ''' </summary>
    Public Property [SourceObjectID] As Guid
    Public Property [SourceObjectTypeID] As Guid
    Public Property [TimeZoneID] As Guid
    Public Property [CampaignId] As Guid
    Public Property [AssociatedEmails] As String
    ''' <summary>
    ''' The three flags are constants that return True, so the branches in Insert and Update that
    ''' test them always run. Insert therefore always adds the associated-email, source-object and
    ''' time-zone columns, and Update always adds associated emails and time zone.
    ''' </summary>
    Public Shared ReadOnly Property [AssociatedEmailsSupported] As Boolean
        Get
            Return True
        End Get
    End Property
    Public Shared ReadOnly Property [SourceObjectSupported] As Boolean
        Get
            Return True
        End Get
    End Property
    Public Shared ReadOnly Property [TimeZoneSupported] As Boolean
        Get
            Return True
        End Get
    End Property
    Public Property [CaseID] As Guid
    ''' <summary>
    ''' The attribute gives the name CategoryId1, matching the column Insert and Update write, while
    ''' the property itself is named Category1ID; the same holds for the second category below.
    ''' </summary>
    <PacketObjectPropertyAttribute("CategoryId1")> _
    Public Property [Category1ID] As Guid
    <PacketObjectPropertyAttribute("CategoryId2")> _
    Public Property [Category2ID] As Guid
    Public Property [LeadID] As Guid
    Private _assignedToId As Guid
    Private _ownerId As Guid
    Private _priority As String
    ''' <summary>
    ''' Same Nothing-until-set rule as _contactId. The getter turns Nothing into Guid.Empty, which
    ''' Exists and SelectMatch read as no activity-type criterion.
    ''' </summary>
    Private _activityTypeId As Guid?
    Private Const SQL_CRIT_CONTACTID As String = "@i_ContactId"
    Private _location As String
    Private _recurrence As String
    Private _categoryId As Integer
    Private _allDayEvent As Boolean
    Private _isCalendar As Boolean
    Private _reminderEnabled As Boolean
    Private _reminderInterval As Integer

    '*********
    'Property Accessors
    '*********
    Public Property TaskId() As Guid
        Get
            Return _taskId
        End Get
        Set(ByVal Value As Guid)
            _taskId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads return Guid.Empty when no contact was ever set, so callers cannot tell an unset
    ''' contact from an explicit empty id through this property.
    ''' </summary>
    Public Property ContactId() As Guid
        Get
            Return _contactId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            _contactId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the account has at least one task through one of its contacts. The inner
    ''' join means tasks without a contact, or with a contact outside the account, never count. TOP
    ''' (1) stops at the first match, and the result is simply whether Read found a row.
    ''' </summary>
    Public Shared Function AnyForAccount(ByVal accountId As Guid) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", accountId)
            Using dr = cmd.ExecuteReader("select top (1) a.TaskId From Tasks as a inner join Contacts as c on a.ContactId=c.ContactId Where c.AccountId=@id")
                If dr.Reader.Read() Then
                    Return True
                End If
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Getter maps an unset id to Guid.Empty; any assignment, including Guid.Empty, makes the
    ''' backing field hold a value.
    ''' </summary>
    Public Property ActivityTypeId() As Guid
        Get
            Return _activityTypeId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            _activityTypeId = Value
        End Set
    End Property

    Public Property StartDate() As DateTime
        Get
            Return _startDate
        End Get
        Set(ByVal Value As DateTime)
            _startDate = Value
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return _endDate
        End Get
        Set(ByVal Value As DateTime)
            _endDate = Value
        End Set
    End Property

    Public Property DueDate() As DateTime
        Get
            Return _dueDate
        End Get
        Set(ByVal Value As DateTime)
            _dueDate = Value
        End Set
    End Property

    Public Property CompleteDate() As DateTime
        Get
            Return _completeDate
        End Get
        Set(ByVal Value As DateTime)
            _completeDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is stored as an empty string, so Exists and SelectMatch, which skip the name
    ''' criterion on empty, always see a string.
    ''' </summary>
    Public Property [Name]() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                _name = String.Empty
            Else
                _name = Value
            End If
        End Set
    End Property

    Public Property [Notes]() As String
        Get
            Return _notes
        End Get
        Set(ByVal Value As String)
            _notes = Value
        End Set
    End Property

    Public Property [Status]() As String
        Get
            Return _status
        End Get
        Set(ByVal Value As String)
            _status = Value
        End Set
    End Property

    Public Property AssignedToId() As Guid
        Get
            Return _assignedToId
        End Get
        Set(ByVal Value As Guid)
            _assignedToId = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _ownerId and written to the OwnerId column; the attribute supplies the name
    ''' OwnerId while the property is called CreatorID.
    ''' </summary>
    <PacketObjectPropertyAttribute("OwnerId")> _
    Public Property [CreatorID]() As Guid
        Get
            Return _ownerId
        End Get
        Set(ByVal Value As Guid)
            _ownerId = Value
        End Set
    End Property

    Public Property [Priority]() As String
        Get
            Return _priority
        End Get
        Set(ByVal Value As String)
            _priority = Value
        End Set
    End Property

    Public Property [Location]() As String
        Get
            Return _location
        End Get
        Set(ByVal Value As String)
            _location = Value
        End Set
    End Property

    Public Property [Recurrence]() As String
        Get
            Return _recurrence
        End Get
        Set(ByVal Value As String)
            _recurrence = Value
        End Set
    End Property

    Public Property [CategoryId]() As Integer
        Get
            Return _categoryId
        End Get
        Set(ByVal Value As Integer)
            _categoryId = Value
        End Set
    End Property

    Public Property AllDayEvent() As Boolean
        Get
            Return _allDayEvent
        End Get
        Set(ByVal Value As Boolean)
            _allDayEvent = Value
        End Set
    End Property

    Public Property IsCalendar() As Boolean
        Get
            Return _isCalendar
        End Get
        Set(ByVal Value As Boolean)
            _isCalendar = Value
        End Set
    End Property

    Public Property ReminderEnabled() As Boolean
        Get
            Return _reminderEnabled
        End Get
        Set(ByVal Value As Boolean)
            _reminderEnabled = Value
        End Set
    End Property

    Public Property ReminderInterval() As Integer
        Get
            Return _reminderInterval
        End Get
        Set(ByVal Value As Integer)
            _reminderInterval = Value
        End Set
    End Property

    ''' <summary>
    ''' Strings start empty rather than Nothing and priority starts as Medium, so an Insert straight
    ''' after construction writes those defaults. The Guid fields start empty, while _contactId and
    ''' _activityTypeId stay Nothing.
    ''' </summary>
    Public Sub New()
        _name = String.Empty
        _notes = String.Empty
        _status = String.Empty
        _assignedToId = Guid.Empty
        _ownerId = Guid.Empty
        _priority = "Medium"
        _location = String.Empty
        _recurrence = String.Empty
        _categoryId = 0
    End Sub

    ''' <summary>
    ''' Looks for a task that matches whichever of activity type, contact, name and start date are
    ''' set, ANDing the criteria present. An id counts only when it is not empty, and the name only
    ''' when it is not empty.
    ''' </summary>
    Public Function Exists() As Boolean

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim criteria As New List(Of String)
            ' Comparing a Guid with Nothing compares it with Guid.Empty, so an unset activity type
            ' adds no criterion; the contact test below works the same way.
            If Me.ActivityTypeId <> Nothing Then
                cmd.AddParameter("@i_ActivityTypeID", Me.ActivityTypeId)
                criteria.Add("ActivityTypeID=@i_ActivityTypeID")
            End If

            If Me.ContactId <> Nothing Then
                cmd.AddParameter("@i_ContactID", Me.ContactId)
                criteria.Add("ContactID=@i_ContactID")
            End If

            If Not String.IsNullOrEmpty(Me.Name) Then
                cmd.AddParameter("@i_d", Me.Name)
                criteria.Add("Name=@i_d")
            End If

            ' The start date counts only when its year is after 1900 and it is earlier than today
            ' plus 100 years. Example: 0001-01-01 fails the year test and adds nothing, while
            ' 2030-05-01 passes both tests and must equal the stored StartDate exactly.
            If Me.StartDate.Year > 1900 Then
                If Me.StartDate < DateTime.Today.AddYears(100) Then
                    cmd.AddParameter("@i_start", Me.StartDate)
                    criteria.Add("StartDate=@i_start")
                End If
            End If

            ' With no usable criteria the method returns True without querying, so an empty task
            ' is reported as existing. A Guid result other than Guid.Empty gives True; any other
            ' result type, including no row, gives False.
            If criteria.Any Then
                Dim ret = cmd.ExecuteScalar("Select TaskId From Tasks Where " & String.Join(" AND ", criteria.ToArray))
                If TypeOf (ret) Is Guid Then
                    Return CType(ret, Guid) <> Nothing
                Else
                    Return False
                End If
            Else
                Return True
            End If

        End Using
    End Function


    ''' <summary>
    ''' Returns False without deleting when CheckAllowDelete refuses. Commit and the sync
    ''' registration run when the DELETE succeeded, also when no row was deleted.
    ''' </summary>
    Public Shared Function Delete(ByVal taskId As Guid, ByVal args As DeleteArgs) As Boolean
        ' CheckAllowDelete runs before any command is created. Its returned object is kept so that
        ' Commit can be called with args after the DELETE.
        Dim allowDel = DatabaseHelper.Instance.CheckAllowDelete(taskId)
        If Not allowDel.Allowed Then
            Return False
        End If
        Dim ret = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand
            cmd.AddParameter("@i_TaskId", taskId)
            ' ret is filled by ExecuteNonQuery and is the only signal the following steps read.
            cmd.ExecuteNonQuery("DELETE FROM [Tasks] WHERE [TaskId]=@i_TaskId", CommandType.Text, ret)
        End Using
        If ret Then
            allowDel.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TTasks), taskId)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Writes this object as a new row. The fixed column list and its VALUES list are positional,
    ''' and each optional feature appends its column names and parameter names to both lists in the
    ''' same order. Adding a column therefore means extending both strings together.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim ret = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand
            cmd.AddID("@i_Id", Me._taskId)
            cmd.AddParameter("@i_StartDate", Me._startDate)
            cmd.AddParameter("@i_EndDate", Me._endDate)
            cmd.AddParameter("@i_DueDate", Me._dueDate)
            cmd.AddParameter("@i_CompleteDate", Me._completeDate)
            cmd.AddParameter("@i_Name", Me._name)

            cmd.AddParNText("@i_Notes", Me._notes)

            cmd.AddParameter("@i_AssignedToId", Me._assignedToId)
            cmd.AddParameter("@i_OwnerId", Me._ownerId)
            cmd.AddParameter("@i_Status", Me._status)
            cmd.AddParameter("@i_Priority", Me._priority)
            cmd.AddParameter(SQL_CRIT_CONTACTID, Me._contactId)
            cmd.AddParameter("@i_ActivityTypeId", Me._activityTypeId)
            cmd.AddParameter("@i_Location", Me._location)
            cmd.AddParameter("@i_Recurrence", Me._recurrence)
            cmd.AddParameter("@i_CategoryId", Me._categoryId)
            cmd.AddParameter("@i_AllDay", Me._allDayEvent)
            cmd.AddParameter("@i_IsCalendar", Me._isCalendar)
            cmd.AddParameter("@i_RemEnabled", Me._reminderEnabled)
            cmd.AddParameter("@i_RemInterval", Me._reminderInterval)

            ' One UtcNow reading feeds both LastEditDate and CreationDate, so a new row starts
            ' with equal timestamps.
            Dim dCreated As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", dCreated)
            cmd.AddParameter("@Creation", dCreated)


            Dim InsertFieldList, ValueList As String
            InsertFieldList = ""
            ValueList = ""

            ' Update has no counterpart for this block, so the source object values written here
            ' are the only ones the row gets from this class.
            If SourceObjectSupported Then
                cmd.AddParameter("@SourceObjectID", SourceObjectID)
                cmd.AddParameter("@SourceObjectTypeID", SourceObjectTypeID)
                InsertFieldList &= ",SourceObjectID,SourceObjectTypeID"
                ValueList &= ",@SourceObjectID,@SourceObjectTypeID"
            End If

            If TimeZoneSupported Then
                cmd.AddParameter("@TimeZoneID", TimeZoneID)
                InsertFieldList &= ",TimeZoneID"
                ValueList &= ",@TimeZoneID"
            End If

            ' The case, lead and campaign columns depend on flags of other classes. Update tests
            ' the same flags, keeping the columns written at insert and at update in step.
            If TCases.Supported Then
                cmd.AddParameter("@CaseID", CaseID)
                cmd.AddParameter("@CategoryId1", Category1ID)
                cmd.AddParameter("@CategoryId2", Category2ID)
                InsertFieldList &= ",CaseID,CategoryId1,CategoryId2"
                ValueList &= ",@CaseID,@CategoryId1,@CategoryId2"
            End If

            If TLeads.Supported Then
                cmd.AddParameter("@LeadID", LeadID)
                InsertFieldList &= ",LeadID"
                ValueList &= ",@LeadID"
            End If

            If TCampaigns.SupportRefs Then
                cmd.AddParameter("@CampaignId", CampaignId)
                InsertFieldList &= ",[CampaignId]"
                ValueList &= ",@CampaignId"
            End If

            If AssociatedEmailsSupported Then
                cmd.AddParameter("@AssociatedEmails", AssociatedEmails)
                InsertFieldList &= ",[AssociatedEmails]"
                ValueList &= ",@AssociatedEmails"
            End If


            ' Besides the SQL, ExecuteNonQuery receives ret by reference and a callback that calls
            ' Update with the same parentItem. When that callback runs is decided inside
            ' CommandHelper.
            cmd.ExecuteNonQuery( _
                "INSERT INTO [Tasks] ([TaskId],[Name],[Notes],[StartDate],[DueDate],[CompleteDate],[ContactId],[Status],[AssignedToId],[OwnerId],[Priority],[ActivityTypeId],[LastEditDate],[CreationDate],[EndDate],[Recurrence],[CategoryId],[AllDayEvent],[IsCalendar],[ReminderEnabled],[ReminderInterval],[Location]" & _
                 InsertFieldList & ") VALUES " & _
                "(@i_Id,@i_Name,@i_Notes,@i_StartDate,@i_DueDate,@i_CompleteDate,@i_ContactId,@i_Status,@i_AssignedToId,@i_OwnerId,@i_Priority,@i_ActivityTypeId,@LastEdit,@Creation,@i_EndDate,@i_Recurrence,@i_CategoryId, @i_AllDay, @i_IsCalendar, @i_RemEnabled, @i_RemInterval,@i_Location" & _
                ValueList & ")", _
                Function() Me.Update(parentItem), ret _
                )
        End Using
        ' On failure the id is cleared to Guid.Empty, so a later InsertAssignedToActionPlan sends
        ' NULL for the task. On success the new row is registered for sync together with
        ' parentItem.
        If Not ret Then
            Me._taskId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Links this task to an action plan through an ActionPlanTasks row stamped with one UTC time
    ''' for both dates.
    ''' </summary>
    Public Function InsertAssignedToActionPlan(ByVal actionPlanId As Guid) As Boolean
        Dim ret = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand
            Dim dCreated As DateTime = DateTime.UtcNow

            ' Guid.Empty for either id is sent as DBNull. IIf returns Object, so the value passed
            ' is either DBNull.Value or the boxed Guid.
            cmd.AddParameter("@i_ActionPlanId", IIf(actionPlanId = Guid.Empty, DBNull.Value, actionPlanId))
            cmd.AddParameter("@i_TaskId", IIf(Me._taskId = Guid.Empty, DBNull.Value, Me._taskId))

            cmd.AddParameter("@LastEdit", dCreated)
            cmd.AddParameter("@Creation", dCreated)

            cmd.ExecuteNonQuery( _
                "INSERT INTO [ActionPlanTasks] ([TaskId],[ActionPlanId],[LastEditDate],[CreationDate]) VALUES " & _
                "(@i_TaskId,@i_ActionPlanId,@LastEdit,@Creation)", CommandType.Text, ret)


            ' RegisterSubObject runs whatever ret holds, with TaskId and actionPlanId as they are,
            ' including Guid.Empty.
            DataSyncHelper.RegisterSubObject("ActionPlanTasks", TaskId, actionPlanId)
            Return ret
        End Using
    End Function

    ''' <summary>
    ''' contactDetails picks between the WithContactDetails and None column sets; no TOP is applied.
    ''' The caller receives the reader and must dispose it.
    ''' </summary>
    Public Shared Function SelectOne(ByVal taskId As Guid, ByVal contactDetails As Boolean) As ExclusiveDataReader
        Dim executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_TaskId", taskId)
            Dim sql As String
            If contactDetails Then
                sql = GetSqlSelect(TaskSelectMode.WithContactDetails, 0)
            Else
                sql = GetSqlSelect(TaskSelectMode.None, 0)
            End If

            Return cmd.ExecuteReader(sql & " WHERE (Tasks.TaskId = @i_TaskId)", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Returns in-process tasks for the contact, soonest due first. The contact criterion also
    ''' matches tasks whose lead has Leads.ContactId set to this contact, a column available only
    ''' when GetSqlSelect added the Leads join under TLeads.Supported.
    ''' </summary>
    Public Shared Function SelectInProcessByContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter(SQL_CRIT_CONTACTID, contactId)

            Return cmd.ExecuteReader(GetSqlSelect(TaskSelectMode.None, 0) & " WHERE " & SQL_CRIT_BY_CONTACT() & " AND (Tasks.Status = 'In Process') ORDER BY Tasks.DueDate", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Chooses its filter in this order: the listed contact ids; otherwise every contact of
    ''' accountID; otherwise a fallback to SelectAllByContact with all ids empty. That fallback ends
    ''' up matching tasks tied to the empty contact id, not all tasks.
    ''' </summary>
    Public Shared Function SelectAllByContacts(ByVal contactIds As IEnumerable(Of Guid), ByVal accountID As Guid?, ByVal doSort As Boolean, selectMode As TaskSelectMode) As ExclusiveDataReader
        Dim executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            DatabaseHelper.AppendWhereIDs(sWhere, "Tasks.ContactID", contactIds)
            If sWhere.Length = 0 Then
                If accountID.HasValue Then
                    'no contact ids, just do the account.
                    sWhere = "Contacts.AccountID=@accID"
                    cmd.AddParameter("@accid", accountID.Value)
                Else
                    Return SelectAllByContact(Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, FillRecordParameters.Full)
                End If
            Else
                ' With leads, every Tasks. prefix in the generated fragment is rewritten to
                ' Leads., so the same ids are also matched against a lead's contact, and the two
                ' fragments are ORed.
                If TLeads.Supported Then
                    sWhere = "((" & sWhere & ") Or (" & sWhere.Replace("Tasks.", "Leads.") & "))"
                End If
            End If

            ' ORDER BY is appended to the criteria text, so nothing may be added to sWhere after
            ' this point.
            If doSort Then
                sWhere &= " ORDER BY Tasks.DueDate"
            End If

            Return cmd.ExecuteReader(GetSqlSelect(selectMode, 0) & " WHERE " & sWhere, CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Uses the full contact-detail column set; rows come back in database order.
    ''' </summary>
    Public Shared Function SelectByCase(ByVal caseID As Guid) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@ID", caseID)
            Return cmd.ExecuteReader(SQL_SELECT_BASE & " WHERE Tasks.CaseID=@ID")
        End Using

    End Function
    ''' <summary>
    ''' Same shape as SelectByCase. Tasks.LeadID exists only as a column written when
    ''' TLeads.Supported, and no flag is checked here.
    ''' </summary>
    Public Shared Function SelectByLead(ByVal leadID As Guid) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@ID", leadID)
            Return cmd.ExecuteReader(SQL_SELECT_BASE & " WHERE Tasks.LeadID=@ID")
        End Using

    End Function
    ''' <summary>
    ''' A contact id wins over a lead id, and the lead id is used only when no contact id is given
    ''' and TLeads.Supported is set. A source object id and type are ANDed on top when set. Example:
    ''' empty contactId, lead L and type T give the lead criterion ANDed with the type criterion
    ''' through AddWhereAnd.
    ''' </summary>
    Public Shared Function SelectAllByContact(ByVal contactId As Guid, ByVal leadID As Guid, ByVal sourceObjectID As Guid, ByVal sourceObjectTypeID As Guid, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String
            If contactId <> Guid.Empty Then
                cmd.AddParameter(SQL_CRIT_CONTACTID, contactId)
                sWhere = SQL_CRIT_BY_CONTACT()
            ElseIf leadID <> Guid.Empty And TLeads.Supported Then
                cmd.AddParameter("@LeadID", leadID)
                sWhere = "Tasks.LeadID= @LeadID"
            Else
                sWhere = ""
            End If

            If SourceObjectSupported Then
                If sourceObjectID <> Guid.Empty Then
                    cmd.AddParameter("@SourceObjectID", sourceObjectID)
                    DatabaseHelper.AddWhereAnd(sWhere, "SourceObjectID=@SourceObjectID")
                End If
                If sourceObjectTypeID <> Guid.Empty Then
                    cmd.AddParameter("@SourceObjectTypeID", sourceObjectTypeID)
                    DatabaseHelper.AddWhereAnd(sWhere, "SourceObjectTypeID=@SourceObjectTypeID")
                End If
            End If

            ' When nothing was chosen, the query falls back to the contact criterion with the
            ' contactId passed in. On this path that id is Guid.Empty, so only tasks tied to the
            ' empty id are returned.
            If String.IsNullOrEmpty(sWhere) Then
                cmd.AddParameter(SQL_CRIT_CONTACTID, contactId)
                sWhere = SQL_CRIT_BY_CONTACT()
            End If

            Return cmd.ExecuteReader(GetSqlSelectBase(fillRecords) & " WHERE " & sWhere, CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' ExistsOnly and ExistsWithKeyFields ask FillRecordParameters for a narrow column list over
    ''' Tasks with Leads left-joined, so the contact criterion's Leads.ContactId still resolves.
    ''' Every other mode uses the full SQL_SELECT_BASE.
    ''' </summary>
    Private Shared Function GetSqlSelectBase(fillRecords As FillRecordParameters) As String
        Select Case fillRecords.Mode
            Case GetRecordsMode.ExistsOnly
                Return fillRecords.GetSelect("Tasks.TaskId", "Tasks left join Leads on Tasks.LeadId = Leads.LeadId")
            Case GetRecordsMode.ExistsWithKeyFields
                Return fillRecords.GetSelect("Tasks.TaskId, Tasks.OwnerId, Tasks.ContactId, Tasks.ActivityTypeId, Tasks.AssignedToId", "Tasks left join Leads on Tasks.LeadId = Leads.LeadId")
            Case Else
                Return SQL_SELECT_BASE
        End Select

    End Function

    ''' <summary>
    ''' An empty id list leaves no WHERE, so every task linked to any plan is returned. Without
    ''' withActionPlanID the rows are ordered by due date. With it, the plan id column is added to
    ''' the contact-detail set and no ORDER BY is applied.
    ''' </summary>
    Public Shared Function SelectAllByActionPlan(ByVal actionPlanIds As IEnumerable(Of Guid), ByVal withActionPlanID As Boolean) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            DatabaseHelper.AppendWhereIDs(sWhere, "ActionPlanTasks.ActionPlanId", actionPlanIds)
            If sWhere.Length > 0 Then
                sWhere = "WHERE " & sWhere
            End If
            Dim selectSql As String
            If withActionPlanID = False Then
                selectSql = SQL_SELECT_BASE
                sWhere = sWhere & " ORDER BY Tasks.DueDate"
            Else
                selectSql = GetSqlSelect(TaskSelectMode.WithContactDetails, "ActionPlanTasks.ActionPlanId", 0)
            End If
            ' The INNER JOIN is placed after the select's own joins, which is why sWhere is either
            ' empty or begins with WHERE or ORDER BY.
            Return cmd.ExecuteReader(selectSql & " INNER JOIN ActionPlanTasks ON Tasks.TaskId = ActionPlanTasks.TaskId " & sWhere, _
            CommandType.Text, executionSucceeded)
        End Using

    End Function

    Private Shared Function SQL_CRIT_BY_CONTACT() As String
        Return SQL_CRIT_BY_CONTACT("@i_ContactId")
    End Function
    Private Shared Function SQL_CRIT_BY_CONTACT(ByVal critName As String) As String
        Return "(Tasks.ContactId = @i_ContactId Or Leads.ContactId=@i_ContactId)".Replace("@i_ContactId", critName)
    End Function

    ''' <summary>
    ''' Same contact criterion as SelectInProcessByContact, but with Completed status and the
    ''' contact-detail columns.
    ''' </summary>
    Public Shared Function SelectCompletedByContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim ret As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter(SQL_CRIT_CONTACTID, contactId)

            ret = cmd.ExecuteReader(SQL_SELECT_BASE & " WHERE " & SQL_CRIT_BY_CONTACT() & " AND (Tasks.Status = 'Completed') ORDER BY Tasks.DueDate", CommandType.Text, executionSucceeded)
        End Using

        Return ret
    End Function

    ''' <summary>
    ''' Returns which of the given ids exist as tasks. The SQL filter narrows the read, and each row
    ''' is checked against ids again in memory. With an empty array no WHERE is built and every
    ''' TaskID is read, but none passes the Contains test, so the result is empty. The output order
    ''' follows the reader, not the input.
    ''' </summary>
    Public Shared Function SelectExists(ByVal ids() As Guid) As Guid()
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            DatabaseHelper.AppendWhereIDs(sWhere, "TaskID", ids)
            Dim sql As String = "Select TaskID From Tasks"
            If sWhere.Length > 0 Then
                sql &= " WHERE " & sWhere
            End If
            Dim exists As New List(Of Guid)
            Using dr = cmd.ExecuteReader(sql)
                While dr.Reader.Read
                    Dim id = dr.Reader.GetGuid(0)
                    If ids.Contains(id) Then
                        exists.Add(id)
                    End If
                End While
            End Using
            Return exists.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Builds a de-duplication lookup from name, start date, activity type and contact, ANDing
    ''' whichever are set. It reads at most one row because GetSqlSelect receives topRecords 1.
    ''' </summary>
    Public Function SelectMatch() As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            If Not String.IsNullOrEmpty(Name) Then
                cmd.AddParameter("@d", Name)
                sWhere = "Tasks.Name=@d"
            End If


            ' The start date matches within one second either way: 10:00:00 gives the inclusive
            ' range 09:59:59 to 10:00:01.
            If CommandHelper.IsValidDate(StartDate) Then
                cmd.AddParameter("@completed_start", StartDate.AddSeconds(-1))
                cmd.AddParameter("@completed_end", StartDate.AddSeconds(1))
                If sWhere.Length > 0 Then
                    sWhere &= "  AND "
                End If
                sWhere &= "(Tasks.StartDate>=@completed_start and Tasks.StartDate<=@completed_end)"
            End If

            If Me.ActivityTypeId <> Nothing Then
                If sWhere.Length > 0 Then
                    sWhere &= "  AND "
                End If
                cmd.AddParameter("@ActivityTypeID", Me.ActivityTypeId)
                sWhere &= " Tasks.ActivityTypeID=@ActivityTypeID"
            End If

            If Me.ContactId <> Nothing Then
                If sWhere.Length > 0 Then
                    sWhere &= "  AND "
                End If
                cmd.AddParameter("@ContactId", Me.ContactId)
                sWhere &= " Tasks.ContactId=@ContactId"
            End If

            ' No criteria become 1=0, so an empty task matches nothing instead of every row. Only
            ' a real match is traced, with its parameters, through Trace.WriteLine.
            If sWhere.Length = 0 Then
                sWhere = "1=0"
            Else
                Dim traceMessage = New Text.StringBuilder("De-duping match: ")
                traceMessage.Append(sWhere)
                cmd.TraceCommandParameters(traceMessage)
                Trace.WriteLine(traceMessage.ToString)
            End If

            Return cmd.ExecuteReader(GetSqlSelect(TaskSelectMode.None, 1) & " WHERE " & sWhere, CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' The assigned-to ids form the base filter. Contact ids are considered only when the assigned
    ''' ids produced a fragment, and then the two are ORed, so a task qualifies by assignee or by
    ''' contact.
    ''' </summary>
    Public Shared Function SelectAll(ByVal selectMode As TaskSelectMode, ByVal contactIds As IEnumerable(Of Guid), ByVal inProcessOnly As Boolean?, ByVal meetingsOnly As Boolean, ByVal assignedToIds As IEnumerable(Of Guid), ByVal dateMin As DateTime?, ByVal dateMax As DateTime?, topRecords As Integer) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            DatabaseHelper.AppendWhereIDs(sWhere, "Tasks.AssignedToId", assignedToIds)
            If sWhere.Length > 0 Then
                Dim sContactWhere As String = ""
                DatabaseHelper.AppendWhereIDs(sContactWhere, "Tasks.ContactId", contactIds)
                If sContactWhere.Length > 0 Then
                    sWhere = "(" & sWhere & ") OR (" & sContactWhere & ")"
                End If
            End If

            ' Earlier criteria are parenthesised before the status test is ANDed, keeping the OR
            ' above together. True keeps In Process, False keeps every other status, and Nothing
            ' applies no status filter.
            If inProcessOnly.HasValue Then
                If sWhere.Length > 0 Then
                    sWhere = "(" & sWhere & ") AND "
                End If
                If inProcessOnly.Value Then
                    sWhere &= "Tasks.Status = 'In Process'"
                Else
                    sWhere &= "Tasks.Status <> 'In Process'"
                End If
            End If

            ' The date range is added to the bare criteria before the meeting clause and before
            ' WHERE is prefixed.
            AddDateFilterCriteria(sWhere, cmd, dateMin, dateMax)

            Dim sOrderBy As String
            ' Meetings-only mode keeps calendar entries and leaves rows unordered; otherwise rows
            ' are sorted by due date.
            If meetingsOnly Then
                sOrderBy = ""
                cmd.AddParameter("@c", True)
                If sWhere.Length > 0 Then
                    sWhere &= " AND "
                End If
                sWhere &= " Tasks.IsCalendar=@c"
            Else
                sOrderBy = " ORDER BY Tasks.DueDate"
            End If

            If sWhere.Length > 0 Then
                sWhere = " WHERE " & sWhere
            End If

            Dim sql = GetSqlSelect(selectMode, topRecords) & sWhere & sOrderBy

            Return cmd.ExecuteReader(sql, CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Full select with contact details and no TOP, used by the lookups that need every column.
    ''' </summary>
    Private Shared ReadOnly Property SQL_SELECT_BASE() As String
        Get
            Return GetSqlSelect(TaskSelectMode.WithContactDetails, 0)
        End Get
    End Property

    ''' <summary>
    ''' Short form with no extra column text.
    ''' </summary>
    Private Shared Function GetSqlSelect(ByVal selectMode As TaskSelectMode, ByVal topRecords As Integer) As String
        Return GetSqlSelect(selectMode, "", topRecords)
    End Function

    ''' <summary>
    ''' None adds no contact columns, WithContactDetails adds the contact's phone, email, mobile and
    ''' names, and any other mode throws NotSupportedException.
    ''' </summary>
    Private Shared Function GetSqlSelect(ByVal selectMode As TaskSelectMode, ByVal addSql As String, ByVal topRecords As Integer) As String
        Dim contactSQL As String
        Select Case selectMode
            Case TaskSelectMode.None
                contactSQL = ""
            Case TaskSelectMode.WithContactDetails
                contactSQL = ",Contacts.Phone as ContactPhone, Contacts.Email as ContactEmail, Contacts.Mobile as ContactMobile, Contacts.LastName As ContactLastName, Contacts.FirstName As ContactFirstName"
            Case Else
                Throw New NotSupportedException
        End Select

        Dim ret As String = SQL_SELECT_BASE_FMT

        ' TOP is inserted by replacing the leading SELECT and its whitespace, so topRecords 5
        ' turns SELECT Tasks.* into SELECT TOP (5) Tasks.*. Zero or a negative value leaves the
        ' query unlimited, and InvariantCulture keeps the number in plain digits.
        If topRecords > 0 Then
            ret = Text.RegularExpressions.Regex.Replace(ret, "^SELECT\s", String.Format(Globalization.CultureInfo.InvariantCulture, "SELECT TOP ({0}) ", topRecords))
        End If

        ' The Leads join goes after the template's last join. The lead name and company columns
        ' come with it in both modes; phone, email and mobile are added only with contact details.
        If TLeads.Supported Then
            ret &= " LEFT JOIN Leads On Tasks.LeadID=Leads.LeadID"
            contactSQL &= ",Leads.ContactID as ConvertedContactID, Leads.CompanyName as LeadCompanyName," & _
                                    TContacts.GetSqlForFullName("Leads", "LeadContact", "Lead")
            If selectMode = TaskSelectMode.WithContactDetails Then
                contactSQL &= ",Leads.Phone as LeadPhone, Leads.Email as LeadEmail, Leads.Mobile as LeadMobile"
            End If
        End If

        If TCases.Supported Then
            contactSQL &= ",Cases.CaseNumber"
        End If

        ' Extra column text such as ActionPlanTasks.ActionPlanId is appended last, and the caller
        ' must add the join that supplies it.
        If Not String.IsNullOrEmpty(addSql) Then
            contactSQL &= "," & addSql
        End If

        ' Each extra column begins with a comma, so the slot works both empty and filled right
        ' after ActivityType.
        ret = ret.Replace("%OTHER_SELECT%", contactSQL)

        ' The Cases join supplies the Cases.CaseNumber column added above under the same flag.
        If TCases.Supported Then

            ret &= " left join Cases on Tasks.CaseID=Cases.CaseID "
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Filters by assignee, calendar flag, a named preset and a date range, then orders by due
    ''' date. A missing or empty owner list, or one containing Guid.Empty, applies no assignee
    ''' filter.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ownerIds As Guid(), ByVal filterName As String, ByVal includeMeetings As Boolean, ByVal isCalendar As Boolean?, ByVal dateMin As DateTime?, ByVal dateMax As DateTime?, selectmode As TaskSelectMode, ByVal topRecords As Integer) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            Dim sWhere As String = ""
            If ownerIds IsNot Nothing Then
                If ownerIds.Length > 0 Then
                    If Not ownerIds.Contains(Guid.Empty) Then
                        DatabaseHelper.AppendWhereIDs(sWhere, {"Tasks.AssignedToId"}, ownerIds)
                    End If
                End If
            End If
            cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)


            ' With isCalendar True and includeMeetings set, meeting-type activities count as
            ' calendar entries even when IsCalendar is not set.
            If isCalendar.HasValue Then
                cmd.AddParameter("@IsCalendar", isCalendar.Value)
                If sWhere <> "" Then
                    sWhere &= " AND "
                End If

                If isCalendar.Value AndAlso includeMeetings Then
                    cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                    sWhere &= " (IsCalendar=@IsCalendar OR Tasks.ActivityTypeId=@activityMeeting)"
                Else
                    sWhere &= " IsCalendar=@IsCalendar"
                End If
            End If

            ' Possessive forms are normalised first, so Today's Activities becomes Today
            ' Activities. Names are compared exactly, and any other text falls to the last branch.
            Dim filter As String = filterName.Replace("'s ", " ")
            ' Keeps in-process tasks that start or end before midnight tonight (today plus one
            ' day), excluding meetings unless includeMeetings is set; in that case meetings
            ' overlapping today are ORed in. Date.Today is local time, unlike the UTC stamps
            ' written by Insert.
            If filter = "Today Activities" Then
                If sWhere <> "" Then
                    sWhere &= " AND (("
                Else
                    sWhere = " (("
                End If
                cmd.AddParameter("@status", "In Process")
                sWhere &= "Tasks.Status=@status"
                If Not includeMeetings Then
                    cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                    sWhere &= " And (Tasks.ActivityTypeId<>@activityMeeting Or Tasks.ActivityTypeID IS NULL)"
                End If

                cmd.AddParameter("@date", Date.Today.Date.AddDays(1))
                sWhere &= " And (Tasks.StartDate<@date Or Tasks.EndDate<@date))"
                If includeMeetings Then
                    cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                    cmd.AddParameter("@dMin", Date.Today.Date)
                    sWhere &= " OR ((Tasks.ActivityTypeId=@activityMeeting) And Tasks.StartDate<@date and Tasks.EndDate>=@dMin)"
                End If
                sWhere &= ")"

            ElseIf filter = "Today And Future Activities" Then
                If sWhere <> "" Then
                    sWhere &= " AND ("
                Else
                    sWhere = " ("
                End If
                cmd.AddParameter("@status", "In Process")
                sWhere &= "Tasks.Status=@status"
                If Not includeMeetings Then
                    cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                    sWhere &= " And (Tasks.ActivityTypeID<>@activityMeeting Or Tasks.ActivityTypeID IS NULL)"
                End If
                sWhere &= ")"
            ElseIf filter = "Completed Activities" Then
                If sWhere <> "" Then
                    sWhere &= " AND ("
                Else
                    sWhere = " ("
                End If
                cmd.AddParameter("@status", "Completed")
                cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)

                sWhere &= "(Tasks.Status=@status and (Tasks.ActivityTypeID<>@activityMeeting or Tasks.ActivityTypeID IS NULL))"
                If includeMeetings Then
                    cmd.AddParameter("@dend", DateTime.Now)
                    sWhere &= " OR (Tasks.ActivityTypeID=@activityMeeting And Tasks.EndDate<@dend)"
                End If
                sWhere &= ")"
            ElseIf filter = "Assigned Activities (In Process)" Then
                If sWhere <> "" Then
                    sWhere &= " AND ("
                Else
                    sWhere = " ("
                End If
                cmd.AddParameter("@status", "In Process")
                cmd.AddParameter("@emptyId", Guid.Empty)
                sWhere &= "Tasks.AssignedToId<>@emptyId "
                cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                If Not includeMeetings Then
                    sWhere &= " And (Tasks.ActivityTypeID<>@activityMeeting Or Tasks.ActivityTypeID IS NULL) And Tasks.Status=@status"
                Else
                    cmd.AddParameter("@d", Date.Today.Date)
                    sWhere &= " And (Tasks.Status=@status Or (Tasks.ActivityTypeID=@activityMeeting And Tasks.EndDate>=@d))"
                End If
                sWhere &= ")"
            ElseIf filter = "Assigned Activities (Completed)" Then
                If sWhere <> "" Then
                    sWhere &= " AND ("
                Else
                    sWhere = " ("
                End If
                cmd.AddParameter("@status", "Completed")
                cmd.AddParameter("@emptyId", Guid.Empty)
                sWhere &= "Tasks.AssignedToId<>@emptyId "
                cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                If Not includeMeetings Then
                    sWhere &= " And (Tasks.ActivityTypeID<>@activityMeeting Or Tasks.ActivityTypeID IS NULL) And Tasks.Status=@status"
                Else
                    cmd.AddParameter("@d", Date.Today.Date)
                    sWhere &= " And (Tasks.Status=@status Or (Tasks.ActivityTypeID=@activityMeeting And Tasks.EndDate<@d))"
                End If
                sWhere &= ")"
            ElseIf Not includeMeetings Then
                If sWhere <> "" Then
                    sWhere &= " AND ("
                Else
                    sWhere = " ("
                End If
                cmd.AddParameter("@activityMeeting", TActivityType.ActivityTypeMeetingID)
                sWhere &= " (Tasks.ActivityTypeID<>@activityMeeting OR Tasks.ActivityTypeID IS NULL))"
            End If

            ' The date range is joined on after the preset, and WHERE is prefixed only when some
            ' criterion exists.
            AddDateFilterCriteria(sWhere, cmd, dateMin, dateMax)
            If sWhere <> "" Then
                sWhere = " WHERE " & sWhere
            End If
            Return cmd.ExecuteReader(GetSqlSelect(selectmode, topRecords) & sWhere & " ORDER BY Tasks.DueDate", CommandType.Text, executionSucceeded)
        End Using

    End Function
    Private Shared Sub AddDateFilterCriteria(ByRef sWhere As String, ByVal oDatabaseHelper As CommandHelper, ByVal dateMin As DateTime?, ByVal dateMax As DateTime?)
        Dim whenQry = ""

        If dateMin.HasValue Then
            whenQry = "%%>=@start"
            oDatabaseHelper.AddParameter("@start", dateMin.Value)
        End If
        If dateMax.HasValue Then
            If whenQry <> "" Then
                whenQry &= " AND "
            End If
            whenQry &= "%%<@end"
            oDatabaseHelper.AddParameter("@end", dateMax.Value)
        End If

        ' Builds three ORed cases. A non-calendar task with a real completion date is tested on
        ' completedate. Otherwise a task with a real due date is tested on enddate, and otherwise
        ' one with a real start date is tested on startdate. A task with none of these never
        ' matches.
        If whenQry.Length > 0 Then
            oDatabaseHelper.AddParameter("@TREAT_DATE_AS_NULL", New Date(1970, 1, 1))

            Dim complexWhenQry As String =
                  "(IsCalendar=0 and not completedate is null  and completedate>@TREAT_DATE_AS_NULL and %%)".Replace("%%", whenQry.Replace("%%", "completedate")) &
                    " OR ((IsCalendar=1 or completedate is null or completedate <=@TREAT_DATE_AS_NULL)" &
                    " and not duedate is null and duedate>@TREAT_DATE_AS_NULL" &
                    " and %%)".Replace("%%", whenQry.Replace("%%", "enddate")) &
                   " OR ((IsCalendar=1 or completedate is null or completedate <=@TREAT_DATE_AS_NULL) and (duedate is null or duedate<=@TREAT_DATE_AS_NULL)" &
                    " and not startdate is null and startdate>@TREAT_DATE_AS_NULL" &
                    " and %%)".Replace("%%", whenQry.Replace("%%", "startdate"))

            ' sWhere is ByRef because AddWhereAnd joins the combined text onto the caller's
            ' criteria.
            DatabaseHelper.AddWhereAnd(sWhere, complexWhenQry)
        End If
    End Sub

    ''' <summary>
    ''' The text must begin with SELECT and whitespace for the TOP rewrite and hold %OTHER_SELECT%
    ''' once, and later joins are appended after its trailing space. Contacts and Accounts are
    ''' left-joined, so tasks without a contact still appear, with null contact columns.
    ''' </summary>
    Private Const SQL_SELECT_BASE_FMT As String = "SELECT Tasks.*, Contacts.FirstName + ' ' + Contacts.LastName AS Contact, Accounts.Name As AccountName, Contacts.Phone AS Phone, ActivityTypes.Name AS ActivityType %OTHER_SELECT% FROM Tasks LEFT OUTER JOIN ActivityTypes ON Tasks.ActivityTypeId = ActivityTypes.ActivityTypeId LEFT OUTER JOIN Contacts ON Tasks.ContactId = Contacts.ContactId LEFT OUTER JOIN Accounts On Contacts.AccountID=Accounts.AccountID "


    ''' <summary>
    ''' Writes every field back, matched by TaskId. Optional columns follow the same Supported flags
    ''' as Insert. CreationDate and the source object fields are left unchanged. RegisterUpdate runs
    ''' only when the UPDATE succeeded.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        ' Keep the SET list in step with Insert: each flag-gated column written there, except the
        ' source object pair, is set here under the same flag.
        Dim ret = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand
            cmd.AddParameter("@i_StartDate", Me._startDate)
            cmd.AddParameter("@i_EndDate", Me._endDate)
            cmd.AddParameter("@i_DueDate", Me._dueDate)
            cmd.AddParameter("@i_CompleteDate", Me._completeDate)
            cmd.AddParameter("@i_Name", Me._name)
            cmd.AddParNText("@i_Notes", Me._notes)
            cmd.AddParameter("@i_Status", Me._status)
            cmd.AddParameter("@i_AssignedToId", Me._assignedToId)
            cmd.AddParameter("@i_OwnerId", Me._ownerId)
            cmd.AddParameter("@i_TaskId", Me._taskId)
            cmd.AddParameter("@i_Priority", Me._priority)
            cmd.AddParameter(SQL_CRIT_CONTACTID, Me._contactId)
            cmd.AddParameter("@i_ActivityTypeId", Me._activityTypeId)
            cmd.AddParameter("@i_Location", Me._location)
            cmd.AddParameter("@i_Recurrence", Me._recurrence)
            cmd.AddParameter("@i_CategoryId", Me._categoryId)
            cmd.AddParameter("@i_AllDay", Me._allDayEvent)
            cmd.AddParameter("@i_IsCalendar", Me._isCalendar)
            cmd.AddParameter("@i_RemEnabled", Me._reminderEnabled)
            cmd.AddParameter("@i_RemInterval", Me._reminderInterval)

            Dim UpdateFieldList As String = ""
            If TimeZoneSupported Then
                cmd.AddParameter("@TimeZoneID", TimeZoneID)
                UpdateFieldList &= ",TimeZoneID=@TimeZoneID"
            End If

            If TCases.Supported Then
                UpdateFieldList &= ",CaseID=@CaseID,CategoryId1=@CategoryId1,CategoryId2=@CategoryId2"
                cmd.AddParameter("@CaseID", CaseID)
                cmd.AddParameter("@CategoryId1", Category1ID)
                cmd.AddParameter("@CategoryId2", Category2ID)
            End If

            If TLeads.Supported Then
                UpdateFieldList &= ",LeadID=@LeadID"
                cmd.AddParameter("@LeadID", LeadID)
            End If

            If TCampaigns.SupportRefs Then
                cmd.AddParameter("@CampaignId", CampaignId)
                UpdateFieldList &= ",[CampaignId]=@CampaignId"
            End If

            If AssociatedEmailsSupported Then
                cmd.AddParameter("@AssociatedEmails", AssociatedEmails)
                UpdateFieldList &= ",[AssociatedEmails]=@AssociatedEmails"
            End If

            ' [LastEditDate]=@LastEditDate is the one parameter in the SET list not added by name
            ' above, and AddTimestamp is called just before execution.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery( _
                "UPDATE [Tasks] SET " & _
                "[Name]=@i_Name,[Notes]=@i_Notes,[StartDate]=@i_StartDate,[DueDate]=@i_DueDate,[CompleteDate]=@i_CompleteDate," & _
                "[ContactId] = @i_ContactId,[Status] = @i_Status,[AssignedToId] = @i_AssignedToId,[OwnerId] = @i_OwnerId, [Priority] = @i_Priority," & _
                "[ActivityTypeId] = @i_ActivityTypeId,[EndDate]=@i_EndDate,[AllDayEvent]=@i_AllDay,[Recurrence]=@i_Recurrence,[IsCalendar]=@i_IsCalendar," & _
                "[CategoryId]=@i_CategoryId,[ReminderEnabled]=@i_RemEnabled,[ReminderInterval]=@i_RemInterval,[Location]=@i_Location,[LastEditDate]=@LastEditDate " & UpdateFieldList & " " & _
                " WHERE [TaskId] = @i_TaskId" _
                , CommandType.Text, ret)
        End Using
        If ret Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return ret
    End Function

    ''' <summary>
    ''' Stamps the task's contact with the current UTC time as its last activity, keyed by
    ''' _contactId; the Tasks row itself is not touched. ret reports only command success.
    ''' </summary>
    Public Function LastActivityDateContactsUpdate() As Boolean
        Dim ret = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand

            cmd.AddParameter(SQL_CRIT_CONTACTID, _contactId)
            Dim sql As String
            Dim dModified As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastActivityDate", dModified)
            sql = "UPDATE [Contacts] SET [LastActivityDate]=@LastActivityDate"

            sql &= " WHERE [ContactId] = @i_ContactId"
            cmd.ExecuteNonQuery(sql, CommandType.Text, ret)
            Return ret
        End Using
    End Function

#Region "INTERFACES"

    ''' <summary>
    ''' Private implementation of IHasId.Id, reachable only through the interface; it returns
    ''' TaskId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements IHasId.Id
        Get
            Return Me.TaskId
        End Get
    End Property

#End Region

End Class
