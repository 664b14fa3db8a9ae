' Maps one row of the Opportunities table (plus its extension, sales stage, product, lead source,
' account and contact data) to an object and runs its reads, inserts, updates and deletes.
' Instance members hold the editable fields; Insert and Update turn them into parameters and add
' optional columns only when the matching feature flag is on, then register the change with
' DataSyncHelper on success. The shared Select methods build a WHERE clause, prepend the column
' list chosen by GetSqlSelect and return an ExclusiveDataReader to the caller. The reporting and
' counting methods narrow rows by the current user's contact and account permissions through
' AppendRestrictions.
Imports WellaBex.CommonData.DataManagement
Imports WellaBex.DAL

Public NotInheritable Class TOpportunities
    Implements IHasId

#Region "Constants"
    ''' <summary>
    ''' Column list and joins for a full record. The "%%" marker sits just before FROM so
    ''' SQL_SELECT_BASE can add the account branch-name columns there; the text ends with a space so
    ''' callers can append "WHERE ..." directly.
    ''' </summary>
    Private Shared ReadOnly SQL_SELECT_BASE_FMT As String = _
        "LeadSources.Name as LeadSourceName, Opportunities.*, Opportunities_Ext.*, Products.Name AS ProductName,  " & _
        TContacts.GetSqlForFullName("Contacts", "ContactName", "Contact") & _
        ",SalesStages.Name AS SalesName, SalesStages.Probability, Accounts.Name AS AccountName, Accounts.OwnerId AS AccountOwnerId, Accounts.Country as AccountCountry, " & _
        "Accounts.CountryName as AccountCountryName, Contacts.OwnerId as ContactOwner, Contacts.AccountId as ContactAccountID, " & _
        "Contacts.Email as ContactEmail, Contacts.Phone as ContactPhone, Contacts.Fax as ContactFax " & _
        "%%FROM Opportunities LEFT OUTER JOIN SalesStages ON Opportunities.SalesStageId = SalesStages.SalesStageId " & _
        "LEFT OUTER JOIN Products ON Opportunities.ProductId = Products.ProductId LEFT OUTER JOIN " & _
        "NamedObjects as LeadSources ON Opportunities.LeadSourceId = LeadSources.Id LEFT OUTER " & _
        "JOIN Accounts ON Opportunities.AccountId = Accounts.AccountId  LEFT OUTER JOIN Contacts On Opportunities.ContactID=Contacts.ContactID LEFT OUTER JOIN Opportunities_Ext on Opportunities.OpportunityID=Opportunities_Ext.Ext_OpportunityID "


#End Region

#Region "Properties"

    Private _opportunityId As Guid
    Private _title As String
    Private _enteredDate As DateTime
    Private _closeDate As DateTime
    Private _amount As Decimal
    Private _contactId As Guid
    ''' <summary>
    ''' Lead source, product and sales stage are nullable because their joins are LEFT OUTER; a new
    ''' instance keeps them without a value until a setter assigns one.
    ''' </summary>
    Private _leadSourceId As System.Nullable(Of Guid)
    Private _accountId As Guid
    Private _productId As System.Nullable(Of Guid)
    Private _salesStageId As System.Nullable(Of Guid)
    Private _description As String
    Private _nextStep As String
    Private _CampaignId As Guid
    Private _OwnerID As Guid
    Private _Cost As Decimal
    Private _FormID As Guid
    Private _LeadID As Guid

    Public Property CampaignId() As Guid
        Get
            Return _CampaignId
        End Get
        Set(ByVal value As Guid)
            _CampaignId = value
        End Set
    End Property

    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            _opportunityId = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Public Property OwnerID() As Guid
        Get
            Return _OwnerID
        End Get
        Set(ByVal value As Guid)
            _OwnerID = value
        End Set
    End Property

    Public Property EnteredDate() As DateTime
        Get
            Return _enteredDate
        End Get
        Set(ByVal value As DateTime)
            _enteredDate = value
        End Set
    End Property

    Public Property CloseDate() As DateTime
        Get
            Return _closeDate
        End Get
        Set(ByVal value As DateTime)
            _closeDate = value
        End Set
    End Property

    Public Property Cost() As Decimal
        Get
            Return _Cost
        End Get
        Set(ByVal value As Decimal)
            _Cost = value
        End Set
    End Property

    Public Property Amount() As Decimal
        Get
            Return _amount
        End Get
        Set(ByVal value As Decimal)
            _amount = value
        End Set
    End Property

    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            _contactId = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property NextStep() As String
        Get
            Return _nextStep
        End Get
        Set(ByVal value As String)
            _nextStep = value
        End Set
    End Property

    ''' <summary>
    ''' Reads Guid.Empty while the nullable field has no value. Any assignment, even Guid.Empty,
    ''' gives the field a value, so Insert and Update then pass a Guid rather than an unset
    ''' nullable.
    ''' </summary>
    Public Property LeadSourceId() As Guid
        Get
            Return _leadSourceId.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            _leadSourceId = value
        End Set
    End Property

    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            _accountId = value
        End Set
    End Property

    Public Property ProductId() As Guid
        Get
            Return _productId.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            _productId = value
        End Set
    End Property

    Public Property SalesStageId() As Guid
        Get
            Return _salesStageId.GetValueOrDefault()
        End Get
        Set(ByVal value As Guid)
            _salesStageId = value
        End Set
    End Property

#End Region

#Region "Delete"
    ''' <summary>
    ''' Returns False without touching the database when CheckAllowDelete refuses. Otherwise the
    ''' row is deleted and, when that succeeds, the delete is registered for sync, and only then is
    ''' the helper committed with args.
    ''' </summary>
    Public Shared Function Delete(ByVal opportunityId As Guid, ByVal args As DeleteArgs) As Boolean
        ' The delete check runs before any SQL; the returned helper is committed further down only
        ' if a row was actually removed.
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(opportunityId)
        If Not helper.Allowed Then
            Return False
        End If

        Dim deleted As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_OpportunityId", opportunityId)
            cmd.ExecuteNonQuery("DELETE FROM [Opportunities] WHERE [OpportunityId]=@i_OpportunityId", CommandType.Text, deleted)
        End Using
        If deleted Then
            DataSyncHelper.RegisterDelete(GetType(TOpportunities), opportunityId)
            helper.Commit(args)
        End If
        Return deleted
    End Function

#End Region

    ''' <summary>
    ''' Always True, so Insert and Update always write the Cost column.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_COST() As Boolean
        Get
            Return True
        End Get
    End Property

#Region "Insert"
    ''' <summary>
    ''' Writes this instance as a new row keyed by _opportunityId and returns whether the statement
    ''' succeeded. On failure the id is cleared, and on success the insert is registered for sync
    ''' with parentItem.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IContainsFields) As Boolean
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", _opportunityId)
            cmd.AddParameter("@i_Title", _title)
            cmd.AddParameter("@i_EnteredDate", _enteredDate)
            cmd.AddParameter("@i_CloseDate", _closeDate)
            cmd.AddParameter("@i_Amount", _amount)
            cmd.AddParameterNotNull("@i_ContactId", _contactId)
            cmd.AddParameter("@i_LeadSourceId", _leadSourceId)
            cmd.AddParameterNotNull("@i_AccountId", _accountId)
            cmd.AddParameter("@i_ProductId", _productId)
            cmd.AddParameter("@i_SalesStageId", _salesStageId)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_NextStep", _nextStep)
            ' sNames and sValues grow in step: each enabled feature appends a column to one and
            ' its parameter to the other, so both lists stay in the same order.
            Dim sNames As String = ""
            Dim sValues As String = ""
            If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
                cmd.AddParameter("@OwnerID", OwnerID)
                sNames = ",[OwnerID]"
                sValues = ",@OwnerID"
            End If
            If DatabaseHelper.SUPPORTS_FORMID Then
                cmd.AddParameter("@FormID", FormID)
                sNames &= ",[FormID]"
                sValues &= ",@FormID"
            End If
            If TLeads.Supported Then
                cmd.AddParameter("@LeadID", LeadID)
                sNames &= ",[LeadID]"
                sValues &= ",@LeadID"
            End If
            If SUPPORTS_COST Then
                cmd.AddParameter("@Cost", Cost)
                sNames &= ",[Cost]"
                sValues &= ",@Cost"
            End If
            ' A single timestamp feeds both LastEditDate and CreationDate, so a new row starts
            ' with equal values.
            Dim stamp As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", stamp)
            cmd.AddParameter("@Creation", stamp)
            If TCampaigns.SupportRefs Then
                cmd.AddParameter("@CampaignId", CampaignId)
                sNames &= ",[CampaignId]"
                sValues &= ",@CampaignId"
            End If
            ' The fixed column list and the VALUES list pair up by position; LastEditDate,
            ' CreationDate and NextStep line up with @LastEdit, @Creation and @i_NextStep. A
            ' callback that runs Update for the same parentItem is handed to the helper.
            cmd.ExecuteNonQuery("INSERT INTO [Opportunities] ([OpportunityId],[Title],[EnteredDate],[CloseDate],[Amount],[ContactId]," & _
                "[LeadSourceId],[AccountId],[ProductId],[SalesStageId],[Description],[LastEditDate],[CreationDate],[NextStep]" & _
                sNames & ") VALUES (@i_Id,@i_Title,@i_EnteredDate,@i_CloseDate,@i_Amount,@i_ContactId," & _
                "@i_LeadSourceId,@i_AccountId,@i_ProductId,@i_SalesStageId,@i_Description,@LastEdit,@Creation,@i_NextStep" & _
                sValues & ")", Function() Update(parentItem), executionSucceeded)
        End Using
        ' Clearing the id on failure leaves no key behind that a caller could mistake for a stored
        ' row.
        If Not executionSucceeded Then
            _opportunityId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return executionSucceeded
    End Function

#End Region

#Region "Select"

    ''' <summary>
    ''' Returns a reader over the one row with this id, in the shape requested by getRecord; the
    ''' reader is returned to the caller after the command block ends.
    ''' </summary>
    Public Shared Function SelectOne(ByVal opportunityId As Guid, ByVal getRecord As FillRecordParameters) As ExclusiveDataReader
        Dim r As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_OpportunityId", opportunityId)

            r = cmd.ExecuteReader(GetSqlSelect(getRecord) & " WHERE [Opportunities].[OpportunityId]=@i_OpportunityId")
        End Using
        Return r
    End Function

#End Region

#Region "SelectAll"

    Public Shared Function SelectAllByCriteria(ByVal accountId As Guid?, ByVal contactID As Guid, ByVal title As String, ByVal enteredDate As DateTime?, ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim r As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            Dim sqlWhere As String = ""
            If accountId.HasValue AndAlso accountId.Value <> Guid.Empty Then
                If contactID = Guid.Empty OrElse accountId.Value <> Guid.Empty Then
                    cmd.AddParameter("@i_AccountId", accountId)
                    sqlWhere = "Opportunities.AccountID=@i_AccountId"
                End If
            End If
            If contactID <> Guid.Empty Then
                If sqlWhere.Length > 0 Then
                    sqlWhere &= " AND "
                End If

                cmd.AddParameter("@i_ContactID", contactID)
                sqlWhere &= "Opportunities.ContactID=@i_ContactID"

            End If
            If Not String.IsNullOrEmpty(title) Then
                If sqlWhere.Length > 0 Then
                    sqlWhere &= " AND "
                End If
                cmd.AddParameter("@i_Title", title)
                sqlWhere &= "Opportunities.Title=@i_Title"

            End If
            If enteredDate.HasValue Then
                If sqlWhere.Length > 0 Then
                    sqlWhere &= " AND "
                End If
                ' The day is matched as a half-open range, from that day's midnight up to the next
                ' midnight, so any time of day on that date matches and nothing from the following
                ' day does.
                cmd.AddParameter("@i_enteredDateMin", enteredDate.Value.Date)
                cmd.AddParameter("@i_enteredDateMax", enteredDate.Value.Date.AddDays(1))
                sqlWhere &= "(Opportunities.EnteredDate>=@i_enteredDateMin And Opportunities.EnteredDate<@i_enteredDateMax)"
            End If

            ' The WHERE keyword is added only when at least one filter was built, which keeps SQL
            ' valid with no criteria.
            Dim sql As String = GetSqlSelect(fillRecords)
            If sqlWhere.Length > 0 Then
                sql &= " WHERE " & sqlWhere
            End If
            r = cmd.ExecuteReader(sql)
        End Using
        Return r
    End Function

    ''' <summary>
    ''' The opportunities entered in the range of criteria (all of them without criteria), full
    ''' records.
    ''' </summary>
    Public Shared Function SelectOpps(ByVal criteria As OpportunitiesCriteria?) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sqlWhere As String = ""
            ' A missing criteria value and a criteria value without dates are handled the same
            ' way: that bound is left out.
            If criteria.HasValue AndAlso criteria.Value.DateFrom.HasValue Then
                cmd.AddParameter("@i_dateFrom", criteria.Value.DateFrom.Value)
                sqlWhere = "Opportunities.EnteredDate>=@i_dateFrom"
            End If
            ' The upper bound is exclusive (EnteredDate < DateToExclusive); with both bounds set
            ' the clause reads "EnteredDate>=@i_dateFrom AND EnteredDate<@i_dateTo".
            If criteria.HasValue AndAlso criteria.Value.DateToExclusive.HasValue Then
                If sqlWhere.Length > 0 Then sqlWhere &= " AND "
                cmd.AddParameter("@i_dateTo", criteria.Value.DateToExclusive.Value)
                sqlWhere &= "Opportunities.EnteredDate<@i_dateTo"
            End If
            Dim sql As String = GetSqlSelect(FillRecordParameters.Full)
            If sqlWhere.Length > 0 Then sql &= " WHERE " & sqlWhere
            Return cmd.ExecuteReader(sql)
        End Using
    End Function

    Public Shared Function SelectAllByAccount(ByVal accountId As Guid, ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim r As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_AccountId", accountId)
            ' No space is added before WHERE; this relies on every string from GetSqlSelect ending
            ' with a space.
            r = cmd.ExecuteReader(GetSqlSelect(fillRecords) & "WHERE [Opportunities].[AccountId]=@i_AccountId ")
        End Using
        Return r
    End Function

    ''' <summary>
    ''' Produces the full-record column list. When TAccounts.SUPPORTS_BRANCHNAME is off, "%%" is
    ''' replaced with nothing, so the contact fax column is followed directly by FROM.
    ''' </summary>
    Private Shared ReadOnly Property SQL_SELECT_BASE() As String
        Get
            Dim fmt As String = SQL_SELECT_BASE_FMT
            Dim s As String = ""
            If TAccounts.SUPPORTS_BRANCHNAME Then
                s = ",Accounts.CoreName as AccountCoreName, Accounts.BranchName as AccountBranchName "
            End If
            ' Replace swaps each "%%" in the text; the format holds one, placed just before FROM.
            Return fmt.Replace("%%", s)
        End Get
    End Property

    ''' <summary>
    ''' Picks the column list from the mode. ExistsOnly returns just the id, ExistsWithKeyFields
    ''' returns the ids plus the opportunity, contact and account owners, and any other mode returns
    ''' the full joined record.
    ''' </summary>
    Private Shared Function GetSqlSelect(ByVal getRecords As FillRecordParameters) As String
        Select Case getRecords.Mode
            Case GetRecordsMode.ExistsOnly
                Return "Select OpportunityId From Opportunities "
            Case GetRecordsMode.ExistsWithKeyFields
                ' The contact and account joins here use the aliases c and a, so any WHERE text
                ' added to this mode must name the tables as Opportunities, c or a.
                Return "Select Opportunities.OpportunityId,Opportunities.AccountId,Opportunities.ContactId,Opportunities.OwnerID, c.OwnerID as ContactOwner, a.OwnerID as AccountOwnerID From Opportunities left join Contacts as c on Opportunities.ContactId=c.ContactId left join Accounts as a on Opportunities.AccountId=a.AccountId "
            Case Else
                ' Calls SQL_SELECT_BASE afresh on each call, so the branch-name flag is read at
                ' query time.
                Return "SELECT " & SQL_SELECT_BASE
        End Select
    End Function

    ''' <summary>
    ''' Filters by contact, and also by exact title when one is given; a null or empty title leaves
    ''' the title filter out.
    ''' </summary>
    Public Shared Function SelectAllByContact(ByVal contactId As Guid, ByVal title As String, ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim r As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            Dim andTitle As String = ""
            cmd.AddParameter("@i_ContactId", contactId)
            If Not String.IsNullOrEmpty(title) Then
                andTitle = " AND  [Opportunities].[Title]=@title"
                cmd.AddParameter("@title", title)
            End If


            Dim sql As String = GetSqlSelect(fillRecords) & "WHERE [Opportunities].[ContactId]=@i_ContactId" & andTitle
            r = cmd.ExecuteReader(sql)
        End Using
        Return r
    End Function

    ''' <summary>
    ''' The caller's clause s is used only together with a non-null dict holding its parameters; if
    ''' either is missing, both are ignored. baseWhere is then ANDed after the parenthesized clause,
    ''' and an optional owner filter for userIdList narrows the result further.
    ''' </summary>
    Public Shared Function Query(ByVal baseWhere As String, ByVal s As String, ByVal dict As Dictionary(Of String, Object), ByVal userIdList As IEnumerable(Of Guid), ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim r As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sqlWhere As String
            If dict IsNot Nothing AndAlso Not String.IsNullOrEmpty(s) Then
                For Each kvp As KeyValuePair(Of String, Object) In dict
                    cmd.AddParameter(kvp.Key, kvp.Value)
                Next
                sqlWhere = s
            Else
                sqlWhere = ""
            End If
            ' Wrapping s in parentheses keeps any OR inside it from binding to baseWhere.
            If Not String.IsNullOrEmpty(baseWhere) Then
                If Not String.IsNullOrEmpty(sqlWhere) Then
                    sqlWhere = "(" & sqlWhere & ") AND " & baseWhere
                Else
                    sqlWhere = baseWhere
                End If
            End If

            ' The list is enumerated once here for its count and again when the owner filter is
            ' built.
            If userIdList IsNot Nothing AndAlso userIdList.Count > 0 Then
                Dim s2 As String = ""
                DatabaseHelper.AppendWhereIDs(s2, "Opportunities.OwnerID", userIdList)
                If s2.Length > 0 Then
                    ' The OR branch also lets an opportunity with a NULL OwnerID through when its
                    ' contact's owner is in the list, or when it has no owned contact and its
                    ' account's owner is in the list. The same id filter text is reused by
                    ' changing its "Opportunities." prefix to "Contacts." and "Accounts.".
                    cmd.AppendOr(s2, "Opportunities.OwnerID IS NULL AND (EXISTS (SELECT 1 FROM Contacts WHERE Contacts.ContactId=Opportunities.ContactId AND (%CONTACTS%)) OR (NOT EXISTS (SELECT 1 FROM Contacts WHERE Contacts.ContactId=Opportunities.ContactId AND Contacts.OwnerID IS NOT NULL) And EXISTS (SELECT 1 FROM Accounts WHERE Accounts.AccountId=Opportunities.AccountId AND (%ACCOUNTS%))))".Replace("%CONTACTS%", s2.Replace("Opportunities.", "Contacts.")).Replace("%ACCOUNTS%", s2.Replace("Opportunities.", "Accounts.")))
                    cmd.AppendAnd(sqlWhere, s2)
                End If
            End If



            ' WHERE is added only when some condition was built; otherwise the query returns every
            ' row in the chosen mode.
            If sqlWhere.Length > 0 Then
                sqlWhere = " WHERE " & sqlWhere
            End If
            Dim sql As String = GetSqlSelect(fillRecords) & sqlWhere
            r = cmd.ExecuteReader(sql)
        End Using
        Return r
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites every column of the row keyed by _opportunityId except CreationDate, and
    ''' registers the update for sync only when the statement succeeded.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IContainsFields) As Boolean
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_OpportunityId", _opportunityId)
            cmd.AddParameter("@i_Title", _title)
            cmd.AddParameter("@i_EnteredDate", _enteredDate)
            cmd.AddParameter("@i_CloseDate", _closeDate)
            cmd.AddParameter("@i_Amount", _amount)
            cmd.AddParameterNotNull("@i_ContactId", _contactId)
            cmd.AddParameter("@i_LeadSourceId", _leadSourceId)
            cmd.AddParameterNotNull("@i_AccountId", _accountId)
            cmd.AddParameter("@i_ProductId", _productId)
            cmd.AddParameter("@i_SalesStageId", _salesStageId)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_NextStep", _nextStep)
            ' Optional columns are added as ",[Column]=@Param" fragments under the same feature
            ' flags and in the same order as Insert.
            Dim s As String = ""
            If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
                cmd.AddParameter("@OwnerID", OwnerID)
                s = ",[OwnerID]=@OwnerID"
            End If
            If DatabaseHelper.SUPPORTS_FORMID Then
                cmd.AddParameter("@FormID", FormID)
                s &= ",[FormID]=@FormID"
            End If
            If TLeads.Supported Then
                cmd.AddParameter("@LeadID", LeadID)
                s &= ",[LeadID]=@LeadID"
            End If
            If SUPPORTS_COST Then
                cmd.AddParameter("@Cost", Cost)
                s &= ",[Cost]=@Cost"
            End If
            If TCampaigns.SupportRefs Then
                cmd.AddParameter("@CampaignId", CampaignId)
                s &= ",[CampaignId]=@CampaignId"
            End If
            ' The statement below uses @LastEditDate, and AddTimestamp is the only call here that
            ' can supply it.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [Opportunities] SET [Title]=@i_Title,[EnteredDate]=@i_EnteredDate,[CloseDate]=@i_CloseDate,[Amount]=@i_Amount," & _
                "[ContactId]=@i_ContactId,[LeadSourceId]=@i_LeadSourceId,[AccountId]=@i_AccountId,[ProductId]=@i_ProductId,[SalesStageId]=@i_SalesStageId," & _
                "[Description]=@i_Description,[NextStep]=@i_NextStep,[LastEditDate]=@LastEditDate" & s & " WHERE [OpportunityId]=@i_OpportunityId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return executionSucceeded
    End Function

#End Region

    Public Property FormID() As Guid
        Get
            Return _FormID
        End Get
        Set(ByVal value As Guid)
            _FormID = value
        End Set
    End Property

    Public Property LeadID() As Guid
        Get
            Return _LeadID
        End Get
        Set(ByVal value As Guid)
            _LeadID = value
        End Set
    End Property

    ''' <summary>
    ''' Sums Amount over opportunities whose sales stage has a probability of at least 100 and whose
    ''' EnteredDate falls in the given year. The inner join leaves out opportunities without a sales
    ''' stage.
    ''' </summary>
    Public Shared Function SelectQuoteOpportunities(ByVal year As Integer) As Double
        Dim executionSucceeded As Boolean = False
        Dim result As Double
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_Year", year)
            Dim o As Object = cmd.ExecuteScalar(
                "SELECT SUM(Opportunities.Amount) AS AmountSum" & _
                " FROM SalesStages INNER JOIN" & _
                    " Opportunities ON SalesStages.SalesStageId = Opportunities.SalesStageId" & _
                        " WHERE (SalesStages.Probability >= 100)" & _
                        " AND (DATEPART(year, Opportunities.EnteredDate) = @i_Year)",
                        CommandType.Text, executionSucceeded)
            ' SUM returns NULL when no row matches, and that case is reported as 0.0.
            If TypeOf o Is DBNull Then
                result = 0.0
            Else
                result = Convert.ToDouble(o)
            End If
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Counts opportunities whose CloseDate is in the range [date_start, date_end), restricted to
    ''' the current user's permitted contacts and accounts.
    ''' </summary>
    Public Shared Function CountAllOpportunities(ByVal date_start As DateTime, ByVal date_end As DateTime) As Integer
        Using helper As New DatabaseHelper()
            Using cmd As CommandHelper = helper.CreateCommand(False)
                cmd.AddParameter("@taskdts", date_start)
                cmd.AddParameter("@taskdte", date_end)
                Dim where As String = "Opportunities.CloseDate >=@taskdts and Opportunities.CloseDate <@taskdte"
                ' The Boolean result is not used here, so a count with too many permitted ids runs
                ' without the permission filter.
                AppendRestrictions(where)
                Dim result As Integer = Convert.ToInt32(
                    cmd.ExecuteScalar("select count(*) from Opportunities where  " & where))
                Return result
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Builds an OR of the current user's permitted contact ids and account ids and ANDs it onto
    ''' sqlWhere. If either list adds nothing, it returns True and leaves sqlWhere unchanged. If
    ''' either list has too many ids, it returns False, also unchanged, so the caller must filter
    ''' some other way.
    ''' </summary>
    Private Shared Function AppendRestrictions(ByRef sqlWhere As String) As Boolean
        Dim s As String
        Dim permFactory As IPermissionRestrictionsFactory = Nothing
        GCF.GetService(permFactory)
        Dim cacheControl As CommonData.CacheControl.IGlobalCache = Nothing
        GCF.GetService(cacheControl)

        ' Both services are fetched by GCF.GetService before use; the contact restrictions are
        ' checked first, and the account lookup is skipped if they end the function.
        Dim permissionRestrictions As IPermissionRestrictions = permFactory.GetForContacts(cacheControl.CurrentUserId)
        Dim s2 As String = ""
        Select Case DatabaseHelper.AppendWhereIDs(s2, "Opportunities.ContactId", permissionRestrictions.GetIds)
            Case AppendIdsResult.NoneAppended
                Return True
            Case AppendIdsResult.TooManyIds
                Return False
        End Select
        s = ""
        permissionRestrictions = permFactory.GetForAccounts(cacheControl.CurrentUserId)
        Select Case DatabaseHelper.AppendWhereIDs(s, "Opportunities.AccountId", permissionRestrictions.GetIds)
            Case AppendIdsResult.NoneAppended
                Return True
            Case AppendIdsResult.TooManyIds
                Return False
        End Select
        Dim sn As String = ""
        ' s holds the account filter and s2 the contact filter. A row passes when either its
        ' contact or its account is permitted.
        DatabaseHelper.CombineWhereOr(sn, s, s2)
        DatabaseHelper.AddWhereAnd(sqlWhere, sn)
        Return True
    End Function

    ''' <summary>
    ''' Doubles every occurrence of the delimiter so the name can sit inside that delimiter in SQL;
    ''' for example, "a]b" with "]" becomes "a]]b". Nothing passes through unchanged.
    ''' </summary>
    Private Shared Function EscapeName(ByVal name As String, ByVal delimiter As String) As String
        If name Is Nothing Then
            Return name
        End If
        Return name.Replace(delimiter, delimiter & delimiter)
    End Function

    ''' <summary>
    ''' Builds a report table of opportunities with their account, contact, owner, product, stage
    ''' and lead-source data, plus caller-chosen extra fields. It selects rows by CloseDate between
    ''' the report's DateMin and DateMax and applies the current user's permissions, either in SQL
    ''' or, when the id lists are too long, on the filled table.
    ''' </summary>
    Public Shared Function SelectAllOpportunities(oppFields As DatabaseFieldInfo(), contactFields As DatabaseFieldInfo(), accFields As DatabaseFieldInfo(), queryParameters As Reporting.IReportingParameters, AccountsType1 As String, AccountsType2 As String, ContactsType1 As String, ContactsType2 As String) As DataTable
        Using helper As New DatabaseHelper()
            Using cmd As CommandHelper = helper.CreateCommand(False)
                Dim where As String
                Dim noRestrictions As Boolean
                Dim accFieldsSelect As String = ""
                Dim conFieldsSelect As String = ""
                Dim oppFieldsSelect As String = ""

                Dim accountType1 As String = ""
                Dim accountType2 As String = ""
                Dim contactType1 As String = ""
                Dim contactType2 As String = ""

                ' These user-defined labels become parts of the output column aliases, such as
                ' "AccountsType1_<label>".
                Dim fields As Dictionary(Of Integer, String) = helper.ReadUserDefinedFields(FieldGroups.ContactTypes_One, FieldGroups.ContactTypes_Two, FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two)
                accountType1 = fields(FieldGroups.AccountTypes_One)
                accountType2 = fields(FieldGroups.AccountTypes_Two)
                contactType1 = fields(FieldGroups.ContactTypes_One)
                contactType2 = fields(FieldGroups.ContactTypes_Two)
                ' Equal labels would give two columns the same alias, so the second gets "2"
                ' appended; labels "Region" and "region" become "Region" and "region2".
                If String.Equals(accountType1, accountType2, StringComparison.OrdinalIgnoreCase) Then
                    accountType2 &= "2"
                End If
                If String.Equals(contactType1, contactType2, StringComparison.OrdinalIgnoreCase) Then
                    contactType2 &= "2"
                End If
                ' Each extra field list is prefixed so its columns do not collide with the fixed
                ' ones. An empty list stays empty, and a non-empty one gets a leading comma below.
                accFieldsSelect = DatabaseHelper.DoSelect("Account_", accFields, False)
                conFieldsSelect = DatabaseHelper.DoSelect("Contact_", contactFields, False)
                oppFieldsSelect = DatabaseHelper.DoSelect("Opp_", oppFields, False)

                If accFieldsSelect <> "" Then accFieldsSelect = ", " & accFieldsSelect
                If oppFieldsSelect <> "" Then oppFieldsSelect = ", " & oppFieldsSelect
                If conFieldsSelect <> "" Then conFieldsSelect = ", " & conFieldsSelect

                cmd.AddParameter("@dtstart", queryParameters.DateMin)
                cmd.AddParameter("@dtend", queryParameters.DateMax)
                ' The caller's type column names go inside [ ] in the SQL, so "]" is doubled. The
                ' labels go inside double-quoted aliases, so the quote character is doubled
                ' instead.
                AccountsType1 = EscapeName(AccountsType1, "]")
                AccountsType2 = EscapeName(AccountsType2, "]")
                ContactsType1 = EscapeName(ContactsType1, "]")
                ContactsType2 = EscapeName(ContactsType2, "]")
                accountType1 = EscapeName(accountType1, """")
                accountType2 = EscapeName(accountType2, """")
                contactType1 = EscapeName(contactType1, """")
                contactType2 = EscapeName(contactType2, """")
                ' Where the opportunity has no owner set, the Users join falls back to the
                ' contact's owner, then to the account's owner. Margin is Amount minus Cost. The
                ' looked-up country name is used only when the contact's own country name is
                ' blank. The text ends with "where " so the date and permission clause can be
                ' appended.
                Dim sqlString As String = "Opportunities.OpportunityId, Opportunities.AccountId, Opportunities.ContactId, Opportunities.EnteredDate, " & _
                " Opportunities.CloseDate, Opportunities.LastEditDate, Opportunities.CreationDate, Accounts.Name AS ""Accounts_AccountName""," & _
                " case when [" & AccountsType1 & "] is null then 'Undefined' else [" & AccountsType1 & "] end AS ""AccountsType1_" & accountType1 & """," & _
                " case when [" & AccountsType2 & "] is null then 'Undefined' else [" & AccountsType2 & "] end AS ""AccountsType2_" & accountType2 & """," & _
                " Contacts.FirstName AS Contacts_FirstName, [" & ContactsType1 & "] AS ""ContactsType1_" & contactType1 & """," & _
                " [" & ContactsType2 & "] AS ""ContactsType2_" & contactType2 & """," & _
                " Contacts.LastName AS Contacts_LastName, Contacts.Salutation AS Contacts_Salutation, Contacts.Title AS Contacts_Title," & _
                " Contacts.City AS Contacts_City, Contacts.State AS Contacts_State, Contacts.ZipCode AS Contacts_ZipCode," & _
                " Contacts.CreationDate AS Contacts_CreationDate, Contacts.Country AS Contacts_Country, Contacts.LastEditDate AS Contacts_LastEditDate, " & _
                " Opportunities.Amount, Opportunities.Cost, Opportunities.Amount-Opportunities.Cost AS Margin, " & _
                "Opportunities.title AS Opportunity, Opportunities.description, Opportunities.nextstep," & _
                " case when Source.Name is null then 'Undefined' else Source.Name end AS LeadSourceName, " & _
                " case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner, " & _
                " case when Products.Name is null then 'Undefined' else Products.Name end AS ProductName, " & _
                " SalesStages.Name AS SalesStageName, SalesStages.[Order] AS SalesStageOrder, SalesStages.[Enabled] As SalesStagesEnabled, " & _
                " case when Contacts.CountryName <> '' then Contacts.CountryName else CountryName.Name end AS Contacts_CountryName, " & _
                " SalesStages.Probability AS Probability " & oppFieldsSelect & accFieldsSelect & conFieldsSelect & " FROM [Opportunities] left join Opportunities_Ext on Opportunities.OpportunityID=Opportunities_Ext.Ext_OpportunityID" & _
                " left join Accounts on Opportunities.AccountId=Accounts.AccountId" & _
                " left join Accounts_Ext on Opportunities.AccountId=Accounts_Ext.Ext_AccountID" & _
                " left join Contacts on Contacts.contactId = Opportunities.ContactId left join Contacts_Ext on Opportunities.ContactId=Contacts_Ext.Ext_ContactID" & _
                " left join Users on case when (opportunities.ownerid = '00000000-0000-0000-0000-000000000000' or opportunities.ownerid is null) " & _
                " and contacts.ownerid is not null then contacts.ownerid" & _
                " when (opportunities.ownerid = '00000000-0000-0000-0000-000000000000' or " & _
                " opportunities.ownerid is null) and contacts.ownerid is null then accounts.ownerid" & _
                " else opportunities.ownerid end = users.userid" & _
                " left join Products on Opportunities.ProductId = Products.ProductId" & _
                " left join SalesStages on Opportunities.SalesStageId = SalesStages.SalesStageId" & _
                " left join NamedObjects AS Source on Opportunities.LeadSourceId = Source.Id" & _
                " left join NamedObjects AS CountryName on case when Contacts.countryName = '' then CountryName.code end = Contacts.Country" & _
                " and CountryName.ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd'" & _
                " where "
                where = "Opportunities.CloseDate >=@dtstart and Opportunities.CloseDate <@dtend"
                ' AppendRestrictions returns False only for too many ids, and in that case the
                ' in-memory refinement below takes the place of the SQL filter.
                noRestrictions = Not AppendRestrictions(where)
                Dim dr As ExclusiveDataReader = cmd.ExecuteReportQuery(sqlString & where, queryParameters)
                Try
                    Dim dt As DataTable = dr.FillTable("Opportunities")
                    ' RefineDataTable receives the table together with its AccountId and ContactId
                    ' column names, which the fixed select list always includes.
                    If noRestrictions Then
                        Dim datasecurity As IDataSecurityManager = Nothing
                        GCF.GetService(datasecurity)
                        datasecurity.RefineDataTable(dt, "AccountId", "ContactId")
                    End If
                    Return dt
                Finally
                    ' The reader is disposed even when filling the table or refining it throws.
                    If dr IsNot Nothing Then dr.Dispose()
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' IHasId is implemented privately, so the id is reached through the interface only and always
    ''' equals OpportunityId.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return OpportunityId
        End Get
    End Property

End Class
