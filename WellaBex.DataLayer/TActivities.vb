' Maps rows of the Activities table to a mutable object and back. Instance properties live in
' private fields. Insert, Update and Delete write one row and then report the change to
' DataSyncHelper. The shared Select methods build a parameterised WHERE clause on one command and
' run it against the column list made by GetSqlSelect. Flags on TCases, TLeads and TCampaigns
' decide which extra columns, joins and SET clauses take part, so the read and write paths stay in
' step with them. SelectAllActivities is separate reporting code that merges completed activities
' and tasks into one DataTable.
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects
Imports WellaBex.Reporting
Imports WellaBex.IntegrationServices

Imports System.Text
Imports System.ComponentModel
Imports System.Text.RegularExpressions


Public NotInheritable Class TActivities
    Implements IHasId

    Dim _activityId As System.Guid
    ''' <summary>
    ''' Nullable so that Insert and Update can pass "no type" to their parameters. The public
    ''' ActivityTypeId getter collapses an unset value to Guid.Empty, and that is the value the
    ''' Exists and SelectMatch filters test for.
    ''' </summary>
    Dim _activityTypeId As System.Nullable(Of System.Guid)
    Dim _description As String
    Dim _startDate As System.DateTime
    Dim _completedDate As System.DateTime
    Dim _notes As String
    Dim _contactId As System.Guid
    Dim _status As String
    ''' <summary>
    ''' Held as a Guid here but written to the Owner column as hyphen-less hex text by
    ''' GetOwnerIDCriteria, with Guid.Empty written as Nothing.
    ''' </summary>
    Dim _ownerID As System.Guid
    ''' <summary>
    ''' Written only by Insert, and used by SelectMatch as an exact-match filter. Update's SET
    ''' clause does not include it, so it keeps the value it had at insert time.
    ''' </summary>
    Dim _usedCoord As String
    Dim _CaseID As System.Guid


    ''' <summary>
    ''' Together with SourceObjectTypeID this names the record the activity came from. GetSqlSelect
    ''' and SelectAllByContact pair it with the fixed type id that GetSqlSelect's own comment marks
    ''' as a lead.
    ''' </summary>
    Dim _SourceObjectID As System.Guid
    Dim _SourceObjectTypeID As System.Guid
    Public Property CaseID() As Guid
        Get
            Return Me._CaseID
        End Get
        Set(ByVal value As Guid)
            Me._CaseID = value
        End Set
    End Property
    Public Property UsedCoord() As String
        Get
            Return Me._usedCoord
        End Get
        Set(ByVal value As String)
            Me._usedCoord = value
        End Set
    End Property
    Public Property SourceObjectID() As System.Guid
        Get
            Return Me._SourceObjectID
        End Get
        Set(ByVal value As System.Guid)
            Me._SourceObjectID = value
        End Set
    End Property

    Public Property SourceObjectTypeID() As System.Guid
        Get
            Return Me._SourceObjectTypeID
        End Get
        Set(ByVal value As System.Guid)
            Me._SourceObjectTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' Constant True, so the SourceObject branches in Insert and SelectAllByContact always run. It
    ''' is shared so that the static methods can test it.
    ''' </summary>
    Public Shared ReadOnly Property SourceObjectSupported As Boolean
        Get
            Return True
        End Get
    End Property

    Public Property ActivityId() As System.Guid
        Get
            Return Me._activityId
        End Get
        Set(ByVal value As System.Guid)
            Me._activityId = value
        End Set
    End Property

    Public Property ActivityTypeId() As System.Guid
        Get
            Return Me._activityTypeId.GetValueOrDefault
        End Get
        Set(ByVal value As System.Guid)
            ' Assigning through this property always gives the nullable field a value, even
            ' Guid.Empty. Once set here, the field never returns to "no value".
            Me._activityTypeId = value
        End Set
    End Property

    Public Property ContactId() As System.Guid
        Get
            Return Me._contactId
        End Get
        Set(ByVal value As System.Guid)
            Me._contactId = value
        End Set
    End Property

    Public Property StartDate() As System.DateTime
        Get
            Return Me._startDate
        End Get
        Set(ByVal value As System.DateTime)
            Me._startDate = value
        End Set
    End Property

    Public Property CompletedDate() As System.DateTime
        Get
            Return Me._completedDate
        End Get
        Set(ByVal value As System.DateTime)
            Me._completedDate = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
            ' Caps the text at 128 characters: a 200-character value keeps only its first 128.
            ' Nothing and shorter strings are stored unchanged.
            If value IsNot Nothing AndAlso value.Length > 128 Then
                Me._description = value.Substring(0, 128)
            Else
                Me._description = value
            End If
        End Set
    End Property

    Dim _CampaignId As Guid
    Public Property CampaignId() As Guid
        Get
            Return _CampaignId
        End Get
        Set(ByVal value As Guid)
            _CampaignId = value
        End Set
    End Property

    Public Property OwnerID() As System.Guid
        Get
            Return Me._ownerID
        End Get
        Set(ByVal value As System.Guid)
            Me._ownerID = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return Me._notes
        End Get
        Set(ByVal value As String)
            Me._notes = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return Me._status
        End Get
        Set(ByVal value As String)
            Me._status = value
        End Set
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' Asks DatabaseHelper whether the row may be removed before touching the table; a refusal
    ''' returns False with nothing deleted. retval is handed to ExecuteNonQuery and read back as the
    ''' success flag. Only on success is the delete helper committed with args and the deletion then
    ''' registered for data sync, in that order.
    ''' </summary>
    Public Shared Function Delete(ByVal activityId As System.Guid, ByVal args As DeleteArgs) As Boolean
        Dim deleteHelper = DatabaseHelper.Instance.CheckAllowDelete(activityId)
        If Not deleteHelper.Allowed Then Return False
        Dim retval As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(True)
            comm.AddParameter("@i_ActivityId", activityId)
            comm.ExecuteNonQuery("DELETE FROM [Activities] WHERE [ActivityId]=@i_ActivityId", System.Data.CommandType.Text, retval)
        End Using
        If retval Then deleteHelper.Commit(args)
        If retval Then DataSyncHelper.RegisterDelete(GetType(TActivities), activityId)

        Return retval
    End Function

    ''' <summary>
    ''' Produces the stored owner form. Guid.Empty gives Nothing, so no owner is written or
    ''' filtered. Any other id gives its 32 hex digits with no hyphens, which is why
    ''' SelectAllActivities joins Users through REPLACE(UserId, '-', '').
    ''' </summary>
    Private Shared Function GetOwnerIDCriteria(ID As Guid) As String
        If ID = Guid.Empty Then
            Return Nothing
        End If
        Return ID.ToString("n")
    End Function

    ''' <summary>
    ''' Constant True, so Insert always writes the UsedCoord column.
    ''' </summary>
    Public Shared ReadOnly Property Supported_Coord As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Builds the column list and the value list side by side: first the fixed core columns, then
    ''' optional ones per feature flag. Each append must add the column name and its parameter at
    ''' the same position, or values land in the wrong columns. LastEdit and Creation are both
    ''' stamped from DateTime.UtcNow while the command is built.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim retVal As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(True)
            comm.AddID("@i_Id", Me._activityId)
            comm.AddParameter("@i_StartDate", Me._startDate)
            comm.AddParameter("@i_CompletedDate", Me._completedDate)
            comm.AddParameter("@i_Owner", GetOwnerIDCriteria(Me._ownerID))
            comm.AddParameter("@i_Description", Me._description)
            comm.AddParNText("@i_Notes", Me._notes)
            comm.AddParameter("@i_Status", Me._status)
            comm.AddParameter("@i_ContactId", Me._contactId)
            comm.AddParameter("@i_ActivityTypeId", Me._activityTypeId)
            comm.AddParameter("@LastEdit", DateTime.UtcNow)
            comm.AddParameter("@Creation", DateTime.UtcNow)

            ' The names here correspond one for one, in order, to the parameters in values. The
            ' blocks below always extend both strings together.
            Dim fields As String = "[ActivityId],[ActivityTypeId],[Description],[Notes],[StartDate],[CompletedDate],[ContactId],[Owner],[Status],[LastEditDate],[CreationDate]"
            Dim values As String = "@i_Id,@i_ActivityTypeId,@i_Description,@i_Notes,@i_StartDate,@i_CompletedDate,@i_ContactId,@i_Owner,@i_Status,@LastEdit,@Creation"

            If Supported_Coord Then
                comm.AddParameter("@UsedCoord", UsedCoord)
                fields &= ",UsedCoord"
                values &= ",@UsedCoord"
            End If

            If SourceObjectSupported Then
                comm.AddParameter("@SourceObjectID", SourceObjectID)
                comm.AddParameter("@SourceObjectTypeID", SourceObjectTypeID)
                fields &= ",SourceObjectID,SourceObjectTypeID"
                values &= ",@SourceObjectID,@SourceObjectTypeID"
            End If

            ' CaseID and CampaignId are written only when the matching flag is on. Update checks
            ' the same two flags, so both paths agree on which columns exist.
            If TCases.Supported Then
                comm.AddParameter("@CaseID", CaseID)
                fields &= ",CaseID"
                values &= ",@CaseID"
            End If

            If TCampaigns.SupportRefs Then
                comm.AddParameter("@CampaignId", Me.CampaignId)
                fields &= ",[CampaignId]"
                values &= ",@CampaignId"
            End If

            ' ExecuteInsert is given Update on this same object as a callback, so the row can be
            ' written through Update when ExecuteInsert chooses that path. parentItem reaches the
            ' data-sync registration on either path.
            retVal = comm.ExecuteInsert("INSERT INTO [Activities] (" & fields & ") VALUES (" & values & ")", Function() Me.Update(parentItem))
        End Using
        ' A failed insert clears the id so the object no longer claims a row. Only a successful
        ' insert is registered with DataSyncHelper together with its parent.
        If Not retVal Then
            Me._activityId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return retVal
    End Function


    ''' <summary>
    ''' Stamps the contact referenced by this activity with the current UTC time as its
    ''' LastActivityDate, and returns the success flag from ExecuteNonQuery. It reads only ContactId
    ''' and never touches the Activities table.
    ''' </summary>
    Public Function LastActivityDateContactsUpdate() As Boolean
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            comm.AddParameter("@i_ContactId", Me._contactId)

            comm.AddParameter("@LastActivityDate", DateTime.UtcNow)
            Dim fields As String = "UPDATE [Contacts] SET [LastActivityDate]=@LastActivityDate"

            fields += " WHERE [ContactId] = @i_ContactId"
            comm.ExecuteNonQuery(fields, System.Data.CommandType.Text, executionSucceeded)

            Return executionSucceeded
        End Using
    End Function

    ''' <summary>
    ''' Returns True only when the scalar comes back as a Guid equal to id; any other result gives
    ''' False.
    ''' </summary>
    Public Shared Function Exists(id As Guid) As Boolean
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            comm.AddParameter("@id", id)
            Dim found = comm.ExecuteScalar("Select ActivityID From Activities Where ActivityID=@id")
            If TypeOf found Is Guid Then
                Return DirectCast(found, Guid) = id
            End If
            Return False
        End Using
    End Function

    Public Shared Function Exists(activity As TActivities) As Boolean
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            Dim whereCriteria As New List(Of String)
            If activity.ActivityTypeId <> Guid.Empty Then
                comm.AddParameter("@i_ActivityTypeID", activity.ActivityTypeId)
                whereCriteria.Add("ActivityTypeID=@i_ActivityTypeID")
            End If
            If activity.ContactId <> Guid.Empty Then
                comm.AddParameter("@i_ContactID", activity.ContactId)
                whereCriteria.Add("ContactID=@i_ContactID")
            End If
            If Not String.IsNullOrEmpty(activity.Description) Then
                comm.AddParameter("@i_d", activity.Description)
                whereCriteria.Add("Description=@i_d")
            End If
            ' The start date is compared only when its year is after 1900 and it is less than 100
            ' years ahead of today. This leaves out DateTime.MinValue and similar unset values.
            If activity.StartDate.Year > 1900 AndAlso activity.StartDate < Date.Today.AddYears(100) Then
                comm.AddParameter("@i_start", activity.StartDate)
                whereCriteria.Add("StartDate=@i_start")
            End If
            If whereCriteria.Any Then
                Dim found = comm.ExecuteScalar("Select ActivityID From Activities Where " & String.Join(" AND ", whereCriteria.ToArray))
                If TypeOf found Is Guid Then
                    Return DirectCast(found, Guid) <> Guid.Empty
                End If
                Return False
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Builds a duplicate-detection query from whichever fields of this instance are filled,
    ''' joining the conditions with AND. Dates match within one second either side: a CompletedDate
    ''' of 10:00:00 accepts stored values from 09:59:59 through 10:00:01. The full select from
    ''' GetSqlSelect is used, so matches come back with their contact and account columns.
    ''' </summary>
    Public Function SelectMatch() As ExclusiveDataReader
        Dim reader As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)

            Dim Where_Criteria As String = ""
            If Not String.IsNullOrEmpty(Me.Description) Then
                comm.AddParameter("@d", Me.Description)
                Where_Criteria = "Activities.Description=@d"
            End If

            If CommandHelper.IsValidDate(Me.CompletedDate) Then
                ' The window is inclusive at both ends, which absorbs sub-second differences
                ' between the in-memory value and the stored one.
                comm.AddParameter("@completed_start", Me.CompletedDate.AddSeconds(-1))
                comm.AddParameter("@completed_end", Me.CompletedDate.AddSeconds(1))
                If Where_Criteria.Length > 0 Then
                    Where_Criteria &= "  AND "
                End If
                Where_Criteria &= "(Activities.CompletedDate>=@completed_start and Activities.CompletedDate<=@completed_end)"
            End If

            If CommandHelper.IsValidDate(Me.StartDate) Then
                comm.AddParameter("@start_start", Me.StartDate.AddSeconds(-1))
                comm.AddParameter("@start_end", Me.StartDate.AddSeconds(1))
                If Where_Criteria.Length > 0 Then
                    Where_Criteria &= "  AND "
                End If
                Where_Criteria &= "(Activities.StartDate>=@start_start and Activities.StartDate<=@start_end)"
            End If

            If Not String.IsNullOrEmpty(Me.UsedCoord) Then
                If Where_Criteria.Length > 0 Then
                    Where_Criteria &= "  AND "
                End If
                comm.AddParameter("@UsedCoord", Me.UsedCoord)
                Where_Criteria &= " Activities.UsedCoord=@UsedCoord"
            End If

            If Me.ActivityTypeId <> Guid.Empty Then
                If Where_Criteria.Length > 0 Then
                    Where_Criteria &= "  AND "
                End If
                comm.AddParameter("@ActivityTypeID", Me.ActivityTypeId)
                Where_Criteria &= " Activities.ActivityTypeID=@ActivityTypeID"
            End If

            If Me.ContactId <> Guid.Empty Then
                If Where_Criteria.Length > 0 Then
                    Where_Criteria &= "  AND "
                End If
                comm.AddParameter("@ContactId", Me.ContactId)
                Where_Criteria &= " Activities.ContactId=@ContactId"
            End If

            ' With no usable field the clause becomes 1=0, so the query still runs but returns no
            ' rows instead of every activity. Only a real clause is traced, together with its
            ' parameter values, to show what the de-duplication matched on.
            If Where_Criteria.Length = 0 Then
                Where_Criteria = "1=0"
            Else
                Dim sbTraceInfo As New StringBuilder("De-duping match: ")
                sbTraceInfo.Append(Where_Criteria)
                comm.TraceCommandParameters(sbTraceInfo)
                Trace.WriteLine(sbTraceInfo.ToString())
            End If

            reader = comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, False, False, FillRecordParameters.Full) & " WHERE " & Where_Criteria, CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Reads one activity with its joined contact and account columns, plus the optional lead and
    ''' case columns. SelectAllByContacts also calls it with Guid.Empty to obtain a reader when it
    ''' has nothing to filter by.
    ''' </summary>
    Public Shared Function SelectOne(ByVal activityId As System.Guid) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False

        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            comm.AddParameter("@i_ActivityId", activityId)
            reader = comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, False, False, FillRecordParameters.Full) & " WHERE (Activities.ActivityId = @i_ActivityId)", CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Only the existence of one activity whose contact belongs to accountId matters, so top (1)
    ''' stops at the first hit. Activities with no contact cannot match because of the inner join.
    ''' </summary>
    Public Shared Function AnyForAccount(ByVal accountId As Guid) As Boolean
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            comm.AddParameter("@id", accountId)
            Using reader = comm.ExecuteReader("select top (1) a.ActivityId From Activities as a inner join Contacts as c on a.ContactId=c.ContactId Where c.AccountId=@id")

                If reader.Reader.Read Then
                    Return True
                End If

                Return False
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Filters by the given contact ids when any are given, otherwise by account, and
    ''' activitiesFiltered tells the caller which case applied. When neither ids nor an account are
    ''' supplied, the method returns SelectOne(Guid.Empty) without building its own query. The
    ''' optional criteria are ANDed onto whichever filter was chosen, and sort adds ordering by
    ''' CompletedDate.
    ''' </summary>
    Public Shared Function SelectAllByContacts(arg As ActivitiesCriteria?, ByVal contactIds As IEnumerable(Of Guid), ByVal accountID As Guid?, ByVal sort As Boolean, ByRef activitiesFiltered As Boolean) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)

            Dim Where_Criteria As String = ""

            DatabaseHelper.AppendWhereIDs(Where_Criteria, "Activities.ContactId", contactIds)
            If Where_Criteria.Length > 0 Then
                activitiesFiltered = True
                If TLeads.Supported Then
                    ' Replace swaps the column name throughout the clause, so the same id list is
                    ' also tested against the contact of a lead the activity came from. This works
                    ' because GetSqlSelect adds the Leads join whenever leads are supported and a
                    ' join flag is passed, as the call below does.
                    DatabaseHelper.CombineWhereOr(Where_Criteria, Where_Criteria.Replace("Activities.ContactId", "Leads.ContactId"))
                End If
            Else
                activitiesFiltered = False
                ' When filtering by account, the call below passes accountID.HasValue as
                ' innerJoinAccount. The Accounts join then becomes INNER JOIN, so only activities
                ' whose contact has an account are returned.
                If accountID.HasValue Then
                    Where_Criteria = "Contacts.accountID=@i_AccountId"
                    comm.AddParameter("@i_AccountId", accountID.Value)
                Else
                    Return SelectOne(Guid.Empty)
                End If
            End If

            If arg.HasValue Then
                ' The criteria object is given this same command and returns a SQL fragment. An
                ' empty fragment leaves the contact or account filter unchanged.
                Dim clause = arg.Value.Execute(comm)
                If (clause.Length > 0) Then
                    If Where_Criteria.Length > 0 Then
                        Where_Criteria &= " AND " & clause
                    Else
                        Where_Criteria = clause
                    End If
                End If
            End If

            Dim orderBy As String
            If sort Then
                orderBy = " ORDER BY Activities.CompletedDate"
            Else
                orderBy = ""
            End If

            reader = comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, accountID.HasValue, False, FillRecordParameters.Full) & " WHERE " & Where_Criteria & orderBy, CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Gathers activities for one contact, including those whose source is a lead with that
    ''' ContactId. The lead ids are read first on the same command and then matched on
    ''' SourceObjectId together with the fixed lead type id. Source object id and type filters are
    ''' then ANDed on. fillRecords passes straight through to GetSqlSelect, so ExistsOnly callers
    ''' get only ids.
    ''' </summary>
    Public Shared Function SelectAllByContact(ByVal contactId As System.Guid, ByVal SourceObjectID As Guid, ByVal SourceObjectTypeID As Guid, ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            Dim baseCriteria As String = ""
            If contactId <> System.Guid.Empty Then
                comm.AddParameter("@i_ContactId", contactId)
                baseCriteria = "Activities.ContactId = @i_ContactId"
                If TLeads.Supported Then
                    Dim leadIds As New HashSet(Of Guid)
                    ' This reader is disposed before the main query below, which runs on the same
                    ' command.
                    Using r = comm.ExecuteReader("Select LeadId From Leads where ContactId=@i_ContactId")
                        While r.Reader.Read
                            leadIds.Add(r.Reader.GetGuid(0))
                        End While
                    End Using
                    If leadIds.Count > 0 Then
                        Dim leadClause = DatabaseHelper.CollectWhereIds("Activities.SourceObjectId", leadIds)
                        If Not String.IsNullOrEmpty(leadClause) Then
                            ' The type id literal is the same one GetSqlSelect uses for its Leads
                            ' join. The contact test and the lead test are each parenthesised
                            ' before being ORed.
                            baseCriteria = "(" & baseCriteria & ") OR (Activities.SourceObjectTypeID='6ee5af81-8a96-4f92-ab97-ecbb660aecb6' and " & leadClause & ")"
                        End If
                    End If
                End If
            End If
            If SourceObjectSupported Then
                If SourceObjectID <> System.Guid.Empty Then
                    comm.AddParameter("@SourceObjectID", SourceObjectID)
                    comm.AppendAnd(baseCriteria, " SourceObjectID=@SourceObjectID")
                End If
                If SourceObjectTypeID <> Guid.Empty Then
                    comm.AddParameter("@SourceObjectTypeID", SourceObjectTypeID)
                    comm.AppendAnd(baseCriteria, "SourceObjectTypeID=@SourceObjectTypeID")
                End If
            End If
            ' Keeps a predicate after WHERE when no contact or source filter was given. Comparing
            ' ActivityID to NULL keeps the statement valid.
            If String.IsNullOrEmpty(baseCriteria) Then
                baseCriteria = "Activities.ActivityID IS NULL"
            End If
            reader = comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, False, False, fillRecords) & " WHERE " & baseCriteria, CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' For ExistsOnly, returns early with a minimal select of ActivityId built by fillRecords,
    ''' ignoring joins and modes. Otherwise it fills the template's join placeholders, appends the
    ''' optional Cases and Leads joins, and fills %OTHER_SELECT% last. innerJoinLeads set to Nothing
    ''' omits the Leads join; True or False picks INNER or LEFT OUTER. An unknown selectMode throws
    ''' NotSupportedException.
    ''' </summary>
    Private Shared Function GetSqlSelect(selectMode As ActivitiesSelectMode, innerJoinContact As Boolean, innerJoinAccount As Boolean, innerJoinLeads As Boolean?, fillRecords As FillRecordParameters) As String
        Select Case fillRecords.Mode
            Case GetRecordsMode.ExistsOnly
                Return fillRecords.GetSelect("ActivityId", "Activities")
        End Select

        ' The template ends with the Accounts join, so anything appended to sql here extends the
        ' FROM part. The select list is completed later through %OTHER_SELECT%, which sits before
        ' FROM.
        Dim sql As String = SQL_BASE_SELECT_BASE.Replace("%CONTACTJOIN%", GetSqlJoin(innerJoinContact)).Replace("%ACCOUNTJOIN%", GetSqlJoin(innerJoinAccount))

        If TCases.Supported Then
            ' Cases is aliased c. The c.CaseNumber column added further down depends on this join,
            ' and both are guarded by the same flag.
            sql &= " left join [Cases] c on Activities.CaseID=c.CaseID"
        End If

        Dim other_Select As String
        Select Case selectMode
            Case ActivitiesSelectMode.None
                other_Select = ""
            Case ActivitiesSelectMode.WithContactDetails
                other_Select = ",Contacts.Phone as ContactPhone, Contacts.Email as ContactEmail, Contacts.Mobile as ContactMobile"
            Case Else
                Throw New System.NotSupportedException
        End Select
        If TLeads.Supported AndAlso innerJoinLeads.HasValue Then
            sql &= " " & GetSqlJoin(innerJoinLeads.Value) & " Leads On Activities.SourceObjectID=Leads.LeadID and Activities.SourceObjectTypeID='6ee5af81-8a96-4f92-ab97-ecbb660aecb6'" ' source object is lead
            ' Adds the lead's company and full-name columns built by TContacts.GetSqlForFullName,
            ' and exposes Leads.ContactID as ConvertedContactID. These columns are Null when the
            ' LEFT OUTER JOIN finds no lead.
            other_Select &= ",Leads.CompanyName as LeadCompanyName," & TContacts.GetSqlForFullName("Leads", "LeadContact", "Lead")
            other_Select &= ",Leads.ContactID as ConvertedContactID"
            If selectMode = ActivitiesSelectMode.WithContactDetails Then
                other_Select &= ",Leads.Phone as LeadPhone, Leads.Email as LeadEmail, Leads.Mobile as LeadMobile"
            End If
        End If

        If TCases.Supported Then
            other_Select &= ",c.CaseNumber"
        End If

        Return sql.Replace("%OTHER_SELECT%", other_Select)
    End Function

    Private Shared Function GetSqlJoin(isInner As Boolean) As String
        Return If(isInner, "INNER JOIN", "LEFT OUTER JOIN")
    End Function

    ''' <summary>
    ''' Owner is compared with its hyphen-less text form, and Guid.Empty adds no owner filter.
    ''' ActivityMode adds a StartDate window relative to the local Date.Today. Today is today's
    ''' midnight up to tomorrow's midnight, SotdayToLater is from today's midnight on, and Earlier
    ''' is anything before tomorrow's midnight, so today's items appear in both Today and Earlier.
    ''' Any other mode adds no date filter. selectMode is forwarded, so WithContactDetails adds
    ''' contact phone, email and mobile.
    ''' </summary>
    Public Shared Function SelectAllByOwner(ownerId As Guid, selectMode As ActivitiesSelectMode, activityMode As ActivityMode, activityCriteria As ActivitiesCriteria?) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)

            Dim criteria As String
            Dim paramName = GetOwnerIDCriteria(ownerId)
            If Not String.IsNullOrEmpty(paramName) Then
                criteria = " Activities.[Owner] = @OwnerId "
                comm.AddParameter("@OwnerId", paramName)
            Else
                criteria = ""
            End If

            Select Case activityMode
                Case ActivityMode.Today
                    DatabaseHelper.AddWhereAnd(criteria, "StartDate>=@Start and StartDate<@c")
                    comm.AddParameter("@Start", Date.Today)
                    comm.AddParameter("@c", Date.Today.AddDays(1))
                Case ActivityMode.SotdayToLater
                    DatabaseHelper.AddWhereAnd(criteria, "StartDate>=@Start")
                    comm.AddParameter("@Start", Date.Today)
                Case ActivityMode.Earlier
                    DatabaseHelper.AddWhereAnd(criteria, "StartDate<@c")
                    comm.AddParameter("@c", Date.Today.AddDays(1))
            End Select

            If activityCriteria.HasValue Then
                DatabaseHelper.AddWhereAnd(criteria, activityCriteria.Value.Execute(comm))
            End If

            ' WHERE is prefixed only when something was collected, so no owner, no date mode and
            ' no criteria reads every activity.
            If criteria.Length > 0 Then
                criteria = " WHERE " & criteria
            End If

            reader = comm.ExecuteReader(GetSqlSelect(selectMode, False, False, False, FillRecordParameters.Full) & criteria, CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Delegates with no criteria, which reads the whole table ordered by CompletedDate.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Return SelectAll(Nothing)
    End Function

    Public Shared Function SelectAll(crit As ActivitiesCriteria?) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            Dim sCriteria As String = ""
            If crit.HasValue Then
                sCriteria = crit.Value.Execute(comm)
                If sCriteria.Length > 0 Then
                    sCriteria = " WHERE " & sCriteria
                End If
            End If
            ' This query can run with no filter over the whole table, so the command timeout is
            ' set to 60 seconds.
            comm.SetTimeout(TimeSpan.FromSeconds(60))
            reader = comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, False, False, FillRecordParameters.Full) & sCriteria & " ORDER BY Activities.CompletedDate", CommandType.Text, executionSucceeded)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Reads every activity whose CaseID equals caseID, with the same columns as the other selects.
    ''' </summary>
    Public Shared Function SelectByCase(caseID As Guid) As ExclusiveDataReader
        Using comm = DatabaseHelper.Instance.CreateCommand(False)
            comm.AddParameter("@ID", caseID)
            Return comm.ExecuteReader(GetSqlSelect(ActivitiesSelectMode.None, False, False, False, FillRecordParameters.Full) & " WHERE Activities.CaseID=@ID")
        End Using
    End Function

    ''' <summary>
    ''' Rewrites every core column of the row identified by ActivityId, plus CaseID and CampaignId
    ''' under the same flags Insert uses. UsedCoord, SourceObjectID, SourceObjectTypeID and
    ''' CreationDate are not in the SET clause, so they keep their inserted values. The update is
    ''' registered with DataSyncHelper only when ExecuteNonQuery reports success.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean

        Dim retVal As Boolean = False
        Using comm = DatabaseHelper.Instance.CreateCommand(True)
            comm.AddParameter("@i_StartDate", Me._startDate)
            comm.AddParameter("@i_CompletedDate", Me._completedDate)
            comm.AddParameter("@i_Owner", GetOwnerIDCriteria(Me._ownerID))
            comm.AddParameter("@i_Description", Me.Description)
            comm.AddParNText("@i_Notes", Me._notes)
            comm.AddParameter("@i_Status", Me._status)
            comm.AddParameter("@i_ContactId", Me._contactId)
            comm.AddParameter("@i_ActivityTypeId", Me._activityTypeId)
            comm.AddParameter("@i_ActivityId", Me._activityId)
            Dim extraFields As String = ""
            If TCases.Supported Then
                comm.AddParameter("@CaseID", CaseID)
                extraFields &= ",CaseID=@CaseID"
            End If
            If TCampaigns.SupportRefs Then
                comm.AddParameter("@CampaignId", Me.CampaignId)
                extraFields &= ",[CampaignId]=@CampaignId"
            End If
            ' AddTimestamp is the only call here that can supply the @LastEditDate parameter the
            ' SET clause uses.
            comm.AddTimestamp()
            ' extraFields begins with a comma, so it can follow the LastEditDate assignment
            ' directly; when both flags are off it adds nothing.
            comm.ExecuteNonQuery("UPDATE [Activities] SET [ActivityTypeId] = @i_ActivityTypeId,[Description] = @i_Description,[Notes] = @i_Notes,[StartDate] = @i_StartDate,[CompletedDate] = @i_CompletedDate,[ContactId] = @i_ContactId,[Owner] = @i_Owner,[Status] = @i_Status,[LastEditDate]=@LastEditDate " & extraFields & "  WHERE [ActivityId] = @i_ActivityId", System.Data.CommandType.Text, retVal)
        End Using

        If retVal Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return retVal
    End Function

    ''' <summary>
    ''' Sums completed tasks and completed activities with date_start &lt;= date &lt; date_end, so
    ''' midnight to the next midnight counts exactly one day. Both queries reuse the same parameters
    ''' on one command, which belongs to its own DatabaseHelper instance that is disposed at the
    ''' end.
    ''' </summary>
    Public Shared Function CountAllActivities(ByVal date_start As DateTime, ByVal date_end As DateTime) As System.Int32
        Using dbh As New DatabaseHelper
            Using comm = dbh.CreateCommand(False)
                comm.AddParameter("@taskdts", date_start)
                comm.AddParameter("@taskdte", date_end)

                Dim iTaskCount As Integer = Convert.ToInt32(comm.ExecuteScalar("select count(*) from Tasks where Tasks.CompleteDate >=@taskdts and Tasks.CompleteDate <@taskdte"))
                Dim iActCount As Integer = Convert.ToInt32(comm.ExecuteScalar("select count(*) from Activities where Activities.CompletedDate >=@taskdts and Activities.CompletedDate <@taskdte"))
                Return iTaskCount + iActCount
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Doubles every ], so a]b becomes a]]b and stays inside the [ ] delimiters it is spliced into.
    ''' Nothing passes through unchanged.
    ''' </summary>
    Private Shared Function EscapeBracketName(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("]", "]]")
    End Function

    ''' <summary>
    ''' Doubles every double quote, so a label containing "x" becomes ""x"" inside a double-quoted
    ''' alias. Nothing passes through unchanged.
    ''' </summary>
    Private Shared Function EscapeQuotedName(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("""", """""")
    End Function

    ''' <summary>
    ''' Reports completed activities and completed tasks as one UNION ALL. Both branches list the
    ''' same columns in the same order, and the result takes its column names from the first branch.
    ''' The four type names are bracket-escaped and used as column references, while the
    ''' user-defined group labels become the ends of quoted aliases. Optional notes and the account
    ''' and contact fields join both select lists through sb, and the rows are read into a DataTable
    ''' named Activities.
    ''' </summary>
    Public Shared Function SelectAllActivities(ByVal contactFields() As DAL.DatabaseFieldInfo, ByVal accFields() As DAL.DatabaseFieldInfo, ByVal queryParameters As IReportingParameters, ByVal AccountsType1 As String, ByVal AccountsType2 As String, ByVal ContactsType1 As String, ByVal ContactsType2 As String, ByVal includeNotes As Boolean) As DataTable
        AccountsType1 = EscapeBracketName(AccountsType1)
        AccountsType2 = EscapeBracketName(AccountsType2)
        ContactsType1 = EscapeBracketName(ContactsType1)
        ContactsType2 = EscapeBracketName(ContactsType2)
        Using dbh As New DatabaseHelper
            Dim dts As ExclusiveDataReader

            Using comm = dbh.CreateCommand(False)

                Dim sAcct1Value As String = ""
                Dim sAcct2Value As String = ""
                Dim sContact1Value As String = ""
                Dim sContact2Value As String = ""


                Dim select_List As String = ""
                Dim sAcctJoinType As String = ""
                Dim sContactJoinType As String = ""

                Dim sb As StringBuilder = New StringBuilder
                If includeNotes Then
                    sb.Append("a.Notes")
                End If
                ' The labels are read per field group and appended to the alias prefixes. For
                ' example, an account type label X names its column AccountsType1_X.
                Dim fieldValues = dbh.ReadUserDefinedFields(New Integer() {FieldGroups.ContactTypes_One, FieldGroups.ContactTypes_Two, FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two})
                sAcct1Value = EscapeQuotedName(fieldValues(FieldGroups.AccountTypes_One))
                sAcct2Value = EscapeQuotedName(fieldValues(FieldGroups.AccountTypes_Two))
                sContact1Value = EscapeQuotedName(fieldValues(FieldGroups.ContactTypes_One))
                sContact2Value = EscapeQuotedName(fieldValues(FieldGroups.ContactTypes_Two))

                DatabaseHelper.AddWithComma(sb, DatabaseHelper.DoSelect("Account_", accFields, False))

                DatabaseHelper.AddWithComma(sb, DatabaseHelper.DoSelect("Contact_", contactFields, False))

                ' The leading comma lets sb follow Contacts_LastEditDate directly. When no extra
                ' fields or notes were requested, sb stays empty and adds nothing.
                If sb.Length > 0 Then sb.Insert(0, ","c)

                ' A missing DateMin defaults to seven days before today and a missing DateMax to
                ' tomorrow's midnight, so the default report covers the past week through the end
                ' of today.
                comm.AddParameter("@dtstart", If(queryParameters.DateMin, Date.Today.AddDays(-7)))
                comm.AddParameter("@dtend", If(queryParameters.DateMax, Date.Today.AddDays(1)))

                Dim sql As String = ""
                Dim contactCountryCriteria As String
                Dim contactCountryJoin As String
                ' A HasField result of Nothing counts as True, so a column is included unless the
                ' parameters rule it out. An excluded column is replaced by a literal, which keeps
                ' both branches the same width. When Contacts.CountryName is empty, the country
                ' code is looked up in NamedObjects under a fixed object type id.
                If queryParameters.HasField("Contacts_CountryName").GetValueOrDefault(True) Then
                    contactCountryCriteria = " case when Contacts.CountryName <> '' then Contacts.CountryName else NamedObjects.Name end AS Contacts_CountryName, "
                    contactCountryJoin = " left join NamedObjects on case when Contacts.countryName = '' then NamedObjects.code end = Contacts.Country and ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd'"
                Else
                    contactCountryCriteria = "'Country_Name' as Contacts_CountryName, "
                    contactCountryJoin = ""
                End If


                ' The Activities branch always emits empty ActivitiesCategory1 and
                ' ActivitiesCategory2. These variables feed only the Tasks branch, giving real
                ' category names or placeholder literals in the same two trailing positions.
                Dim tasksCategories1Fields As String = ""
                Dim tasksCategories1Join As String = ""

                If QueryParameters.HasField("ActivitiesCategory1").GetValueOrDefault(True) Then
                    tasksCategories1Fields &= ", ActivityCat1.Name as ActivitiesCategory1"
                    tasksCategories1Join &= " left join NamedObjects as ActivityCat1 on a.CategoryId1 = ActivityCat1.Id "
                Else
                    tasksCategories1Fields &= ",'category_1' as ActivitiesCategory1 "
                End If

                If QueryParameters.HasField("ActivitiesCategory2").GetValueOrDefault(True) Then
                    tasksCategories1Fields &= ", ActivityCat2.Name as ActivitiesCategory2"
                    tasksCategories1Join &= " left join NamedObjects as ActivityCat2 on a.CategoryId2 = ActivityCat2.Id "
                Else
                    tasksCategories1Fields &= ",'category_2' as ActivitiesCategory2 "
                End If

                ' Activities join Users by stripping hyphens from UserId because Owner holds
                ' hyphen-less text, while Tasks join OwnerId to UserId directly. The date tests
                ' are half-open on CompletedDate and CompleteDate respectively. The text starts at
                ' the column list and is handed to ExecuteReportQuery together with
                ' queryParameters.
                sql = "ActivityTypes.Name, a.Description as Subject, a.LastEditDate, a.CreationDate, a.StartDate, a.CompletedDate, a.Status, Users.FirstName + ' ' + Users.LastName AS Owner, Accounts.Name AS ""Accounts_AccountName"", [" & AccountsType1 & "] AS ""AccountsType1_" & sAcct1Value & """, [" & AccountsType2 & "] AS ""AccountsType2_" & sAcct2Value & """, Contacts.FirstName AS Contacts_FirstName, [" & ContactsType1 & "] AS ""ContactsType1_" & sContact1Value & """, [" & ContactsType2 & "] AS ""ContactsType2_" & sContact2Value & """, Contacts.LastName AS Contacts_LastName, Contacts.Salutation AS Contacts_Salutation, Contacts.Title AS Contacts_Title, Contacts.City AS Contacts_City, Contacts.State AS Contacts_State, Contacts.ZipCode AS Contacts_ZipCode, Contacts.CreationDate AS Contacts_CreationDate, Contacts.Country AS Contacts_Country," & contactCountryCriteria & " Contacts.LastEditDate AS Contacts_LastEditDate" & sb.ToString() & ",'' as ActivitiesCategory1, '' as ActivitiesCategory2 from activities as a left join ActivityTypes on a.ActivityTypeId = ActivityTypes.ActivityTypeId left join Contacts on Contacts.contactId = a.ContactId left join Accounts on Contacts.AccountId=Accounts.AccountId left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID left join Contacts_Ext on Contacts.ContactID=Contacts_Ext.Ext_ContactID left join Users on a.Owner =  REPLACE(UserId, '-', '') " & contactCountryJoin & " where a.CompletedDate >=@dtstart and a.CompletedDate <@dtend union all select ActivityTypes.Name, a.Name, a.LastEditDate, a.CreationDate, a.StartDate, a.CompleteDate, a.Status, Users.FirstName + ' ' + Users.LastName AS Owner, Accounts.Name AS ""Accounts_AccountName"", [" & AccountsType1 & "] AS ""AccountsType1_" & sAcct1Value & """, [" & AccountsType2 & "] AS ""AccountsType2_" & sAcct2Value & """, Contacts.FirstName, [" & ContactsType1 & "] AS ""ContactsType1_" & sContact1Value & """, [" & ContactsType2 & "] AS ""ContactsType2_" & sContact2Value & """, Contacts.LastName AS Contacts_LastName, Contacts.Salutation AS Contacts_Salutation, Contacts.Title AS Contacts_Title, Contacts.City AS Contacts_City, Contacts.State AS Contacts_State, Contacts.ZipCode AS Contacts_ZipCode, Contacts.CreationDate AS Contacts_CreationDate, Contacts.Country AS Contacts_Country," & contactCountryCriteria & " Contacts.LastEditDate AS Contacts_LastEditDate" & sb.ToString & tasksCategories1Fields & " from Tasks as A left join ActivityTypes on a.ActivityTypeId = ActivityTypes.ActivityTypeId left join Contacts on Contacts.contactId = a.ContactId left join Accounts on Contacts.AccountId=Accounts.AccountId left join Accounts_Ext on Accounts.AccountId=Accounts_Ext.Ext_AccountId left join Contacts_Ext on Contacts.ContactId=Contacts_Ext.Ext_ContactId left join Users on a.OwnerId = Users.UserId " & contactCountryJoin & tasksCategories1Join & " where a.CompleteDate >=@dtstart and a.CompleteDate <@dtend"

                dts = comm.ExecuteReportQuery(sql, queryParameters)

                ' The reader is disposed once FillTable has built the DataTable from it.
                Using dts
                    Return dts.FillTable("Activities")
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Activities.* comes first, followed by the contact full name, the account name and both owner
    ''' ids. GetSqlSelect fills the three placeholders, and TContacts.GetSqlForFullName is evaluated
    ''' once, when this shared field is initialised.
    ''' </summary>
    Private Shared ReadOnly SQL_BASE_SELECT_BASE As String = "SELECT Activities.*, " & TContacts.GetSqlForFullName("Contacts", "Contact", "Contact") & ",  Accounts.Name as AccountName, Contacts.OwnerId as ContactOwnerId, Accounts.OwnerId as AccountOwnerId %OTHER_SELECT%" & " FROM Activities %CONTACTJOIN% Contacts ON Activities.ContactId = Contacts.ContactId %ACCOUNTJOIN% Accounts on Contacts.AccountId=Accounts.AccountId"

    ''' <summary>
    ''' Exposes ActivityId through IHasId.Id, so code working with IHasId reads the same key that
    ''' Update and Delete use.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements IHasId.Id
        Get
            Return Me.ActivityId
        End Get
    End Property
End Class
