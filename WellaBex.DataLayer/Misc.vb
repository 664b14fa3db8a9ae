' Maps three database tables, DecisionCriteria, DecisionRoles and DecisionTeamMembers, to three
' sealed classes. Each class carries one row's columns as fields and runs its own SQL through
' DatabaseHelper.Instance and CommandHelper. The instance methods Insert and Update write from
' those fields. The shared Delete first asks DatabaseHelper whether the id may be removed, and the
' shared Select methods hand back an ExclusiveDataReader rather than objects. Each write reports
' itself to DataSyncHelper, with either the parent audit item or the type and id. Rows link by
' Guid: a criterion points at a team member, and a team member points at a role, a contact and an
' opportunity.
Imports System.Data
Imports WellaBex.CommonData

''' <summary>
''' Encapsulates a DecisionCriteria
''' </summary>
Public NotInheritable Class TDecisionCriteria
    Implements IHasId

#Region "Constructor"

    ''' <summary>
    ''' Creates a new TDecisionCriteria
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Deletes a TDecisionCriteria from the database
    ''' </summary>
    Public Shared Sub Delete(ByVal decisionCriteriaId As Guid, ByVal args As DeleteArgs)
        ' CheckAllowDelete decides up front from the id alone. The returned helper is kept so that
        ' its Commit can run after the row is gone.
        Dim delHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(decisionCriteriaId)
        ' A refused delete returns silently, so nothing is deleted and nothing is registered;
        ' because this is a Sub, the caller gets no sign of which path was taken.
        If Not delHelper.Allowed Then Return
        ' Every write in this file creates its command with True, and every read creates it with
        ' False.
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionCriteriaId", decisionCriteriaId)
            command.ExecuteNonQuery("DELETE FROM [DecisionCriteria] WHERE [DecisionCriteriaId]=@i_DecisionCriteriaId")
        End Using
        ' The delete is registered with DataSyncHelper before Commit, and no result flag is
        ' collected, so registration happens whatever the DELETE actually removed.
        DataSyncHelper.RegisterDelete(GetType(TDecisionCriteria), decisionCriteriaId)
        delHelper.Commit(args)
    End Sub

    ''' <summary>
    ''' Inserts a TDecisionCriteria
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        ' Stays False unless ExecuteNonQuery sets it through its last argument; it decides both
        ' the id reset and the sync step after the Using block.
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The id is bound through AddID here, while Update, Delete and SelectOne bind it with
            ' AddParameter.
            command.AddID("@i_Id", _decisionCriteriaId)
            command.AddParameter("@i_Description", _description)
            command.AddParameter("@i_Rank", _rank)
            command.AddParameter("@i_UniqueAdvantage", _uniqueAdvantage)
            command.AddParameter("@i_DecisionTeamMemberId", _decisionTeamMemberId)
            ' One captured instant feeds both date columns, so a fresh row starts with
            ' LastEditDate equal to CreationDate.
            Dim now As DateTime = DateTime.UtcNow
            command.AddParameter("@LastEdit", now)
            command.AddParameter("@Creation", now)
            ' Along with the INSERT, CommandHelper receives a function that calls Update with the
            ' same parent item; whether and when that function runs is decided inside
            ' ExecuteNonQuery.
            command.ExecuteNonQuery("INSERT INTO [DecisionCriteria] ([DecisionCriteriaId],[Description],[Rank],[UniqueAdvantage],[DecisionTeamMemberId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Description,@i_Rank,@i_UniqueAdvantage,@i_DecisionTeamMemberId,@LastEdit,@Creation)", Function() Me.Update(parentItem), bReturn)
        End Using
        ' On failure the id is cleared to Guid.Empty, so the object no longer names a row. Only on
        ' success is the insert registered with DataSyncHelper together with the parent item.
        If Not bReturn Then _decisionCriteriaId = Guid.Empty Else DataSyncHelper.RegisterInsert(Me, parentItem)
        Return bReturn
    End Function

    ''' <summary>
    ''' Selects a single TDecisionCriteria from the database.
    ''' </summary>
    Public Shared Function SelectOne(ByVal decisionCriteriaId As Guid) As ExclusiveDataReader
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_DecisionCriteriaId", decisionCriteriaId)
            ' The column order here is the order a reader consumer indexes by: id, Description,
            ' Rank, UniqueAdvantage, DecisionTeamMemberId, LastEditDate, CreationDate.
            dr = command.ExecuteReader("SELECT [DecisionCriteriaId],[Description],[Rank],[UniqueAdvantage],[DecisionTeamMemberId],[LastEditDate],[CreationDate] FROM [DecisionCriteria] WHERE [DecisionCriteriaId]=@i_DecisionCriteriaId")
        End Using
        ' The reader is returned after the Using block has disposed the command helper; reading it
        ' is left to the caller.
        Return dr
    End Function

    ''' <summary>
    ''' Selects a collection of TDecisionCriteria from the database.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' There is no WHERE and no ORDER BY, so every criterion in the table comes back in
            ' whatever order the database yields.
            dr = command.ExecuteReader("SELECT [DecisionCriteriaId],[Description],[Rank],[UniqueAdvantage],[DecisionTeamMemberId],[LastEditDate],[CreationDate] FROM [DecisionCriteria]")
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Selects all TDecisionCriteria for a given team member
    ''' </summary>
    ''' <param name="teamMemberId">the specified team member's id</param>
    ''' <returns>An exclusive datareader</returns>
    Public Shared Function SelectAllForTeamMember(ByVal teamMemberId As Object) As ExclusiveDataReader
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' The id is typed Object and is passed straight through, so whatever value the caller
            ' gives becomes the parameter.
            command.AddParameter("@i_DecisionTeamMemberId", teamMemberId)
            dr = command.ExecuteReader("SELECT [DecisionCriteriaId],[Description],[Rank],[UniqueAdvantage],[DecisionTeamMemberId],[LastEditDate],[CreationDate] FROM [DecisionCriteria] WHERE [DecisionTeamMemberId]=@i_DecisionTeamMemberId")
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Selects all TDecisionCriteria for a given opportunity
    ''' </summary>
    ''' <param name="opportunityId">the specified opportunity's id</param>
    ''' <returns>An exclusive datareader</returns>
    Public Shared Function SelectAllForOpportunity(ByVal opportunityId As Object) As ExclusiveDataReader
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_OpportunityId", opportunityId)
            ' Criteria have no opportunity column, so the opportunity is reached through
            ' DecisionTeamMembers. A criterion is returned when its DecisionTeamMemberId belongs
            ' to a member whose OpportunityId matches. For example, an opportunity with two
            ' members holding 3 and 2 criteria yields 5 rows.
            dr = command.ExecuteReader("SELECT [DecisionCriteriaId],[Description],[Rank],[UniqueAdvantage],[DecisionTeamMemberId],[LastEditDate],[CreationDate] FROM [DecisionCriteria] WHERE [DecisionTeamMemberId] IN (SELECT [DecisionTeamMemberId] " & _
                                                                                "FROM [DecisionTeamMembers] WHERE [OpportunityId] = @i_OpportunityId)")
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Updates the current TDecisionCriteria
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionCriteriaId", _decisionCriteriaId)
            command.AddParameter("@i_Description", _description)
            command.AddParameter("@i_Rank", _rank)
            command.AddParameter("@i_UniqueAdvantage", _uniqueAdvantage)
            command.AddParameter("@i_DecisionTeamMemberId", _decisionTeamMemberId)
            ' AddTimestamp is the only thing here that can supply @LastEditDate for the SET
            ' clause; CreationDate is never touched by an update.
            command.AddTimestamp()
            ' Every column except the id and CreationDate is overwritten from the fields. Fields
            ' never set therefore write their defaults: Nothing strings, a rank of zero and
            ' Guid.Empty for the member.
            command.ExecuteNonQuery("UPDATE [DecisionCriteria] SET [Description]=@i_Description,[Rank]=@i_Rank,[UniqueAdvantage]=@i_UniqueAdvantage, [DecisionTeamMemberId]=@i_DecisionTeamMemberId,[LastEditDate]=@LastEditDate WHERE [DecisionCriteriaId]=@i_DecisionCriteriaId", CommandType.Text, bReturn)
        End Using
        ' The update is registered with DataSyncHelper whether or not bReturn came back True.
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        ' The outcome of the UPDATE is returned to the caller.
        Return bReturn
    End Function

#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Doubles as the IHasId identity. It is Guid.Empty on a new object until assigned, and goes
    ''' back to Guid.Empty after a failed Insert.
    ''' </summary>
    Private _decisionCriteriaId As Guid
    Private _description As String
    ''' <summary>
    ''' Stored and written exactly as given; nothing in this class checks its range or whether
    ''' another criterion shares it.
    ''' </summary>
    Private _rank As Integer
    Private _uniqueAdvantage As String
    Private _decisionTeamMemberId As Guid
#End Region

#Region "Public Properties"

    Public Property DecisionCriteriaId() As Guid
        Get
            Return _decisionCriteriaId
        End Get
        Set(ByVal value As Guid)
            _decisionCriteriaId = value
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

    Public Property Rank() As Integer
        Get
            Return _rank
        End Get
        Set(ByVal value As Integer)
            _rank = value
        End Set
    End Property

    Public Property UniqueAdvantage() As String
        Get
            Return _uniqueAdvantage
        End Get
        Set(ByVal value As String)
            _uniqueAdvantage = value
        End Set
    End Property


    Public Property DecisionTeamMemberId() As Guid
        Get
            Return _decisionTeamMemberId
        End Get
        Set(ByVal value As Guid)
            _decisionTeamMemberId = value
        End Set
    End Property
#End Region

#Region "IHasId Members"

    ''' <summary>
    ''' Private, so the id is reachable only through the IHasId interface; it reads the same field
    ''' as DecisionCriteriaId.
    ''' </summary>
    Private ReadOnly Property _id() As Guid Implements IHasId.Id
        Get
            Return Me._decisionCriteriaId
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Encapsulates a DecisionRole
''' </summary>
Public NotInheritable Class TDecisionRoles
    Implements IHasId

#Region "Constructor"

    ''' <summary>
    ''' Creates a new TDecisionRole
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Deletes a TDecisionRole from the database
    ''' </summary>
    Public Shared Function Delete(ByVal decisionRoleId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim delHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(decisionRoleId)
        ' A refused delete returns False, which is the same value a DELETE reporting failure
        ' produces.
        If Not delHelper.Allowed Then Return False
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionRoleId", decisionRoleId)
            ' bReturn receives the DELETE's outcome through the last argument and becomes the
            ' return value.
            command.ExecuteNonQuery("DELETE FROM [DecisionRoles] WHERE [DecisionRoleId]=@i_DecisionRoleId", CommandType.Text, bReturn)
        End Using
        ' Commit and sync registration run even when bReturn is False. Here Commit comes before
        ' RegisterDelete, the reverse of the order in TDecisionCriteria.Delete.
        delHelper.Commit(args)
        DataSyncHelper.RegisterDelete(GetType(TDecisionRoles), decisionRoleId)
        Return bReturn
    End Function

    ''' <summary>
    ''' Inserts a TDecisionRole
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddID("@i_Id", _decisionRoleId)
            command.AddParameter("@i_DecisionRole", _decisionRole)
            Dim now As DateTime = DateTime.UtcNow
            command.AddParameter("@LastEdit", now)
            command.AddParameter("@Creation", now)
            ' Only the role text and the two dates are written. As in the other inserts, a
            ' function calling Update with the same parent is handed to CommandHelper with the
            ' statement.
            command.ExecuteNonQuery("INSERT INTO [DecisionRoles] ([DecisionRoleId],[DecisionRole],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DecisionRole,@LastEdit,@Creation)", Function() Me.Update(parentItem), bReturn)
        End Using
        ' This follows the same rule as the other inserts: Guid.Empty on failure, registration
        ' with the parent item on success.
        If Not bReturn Then _decisionRoleId = Guid.Empty Else DataSyncHelper.RegisterInsert(Me, parentItem)
        Return bReturn
    End Function

    ''' <summary>
    ''' Selects a single TDecisionRole from the database.
    ''' </summary>
    Public Shared Function SelectOne(ByVal decisionRoleId As Guid) As ExclusiveDataReader
        Dim bReturn As Boolean = False
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_DecisionRoleId", decisionRoleId)
            dr = command.ExecuteReader("SELECT [DecisionRoleId],[DecisionRole],[LastEditDate],[CreationDate] FROM [DecisionRoles] WHERE [DecisionRoleId]=@i_DecisionRoleId", CommandType.Text, bReturn)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Selects a collection of TDecisionRole from the database.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim bReturn As Boolean = False
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' The tab between FROM and the table name is ordinary SQL whitespace, so the query
            ' reads the whole DecisionRoles table.
            dr = command.ExecuteReader("SELECT [DecisionRoleId],[DecisionRole],[LastEditDate],[CreationDate] FROM" & ControlChars.Tab & "[DecisionRoles]", CommandType.Text, bReturn)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Updates the current TDecisionRole
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionRoleId", _decisionRoleId)
            command.AddParameter("@i_DecisionRole", _decisionRole)
            command.AddTimestamp()
            ' Only DecisionRole and LastEditDate change, and @LastEditDate comes from
            ' AddTimestamp.
            command.ExecuteNonQuery("UPDATE [DecisionRoles] SET [DecisionRole]=@i_DecisionRole,[LastEditDate]=@LastEditDate WHERE [DecisionRoleId]=@i_DecisionRoleId", CommandType.Text, bReturn)
        End Using
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return bReturn
    End Function

#End Region

#Region "Private Variables"
    ''' <summary>
    ''' The IHasId identity; it is Guid.Empty until assigned, and Insert resets it to Guid.Empty on
    ''' failure.
    ''' </summary>
    Private _decisionRoleId As Guid
    Private _decisionRole As String
#End Region

#Region "Public Properties"

    Public Property DecisionRoleId() As Guid
        Get
            Return _decisionRoleId
        End Get
        Set(ByVal value As Guid)
            _decisionRoleId = value
        End Set
    End Property

    Public Property DecisionRole() As String
        Get
            Return _decisionRole
        End Get
        Set(ByVal value As String)
            _decisionRole = value
        End Set
    End Property
#End Region

#Region "IHasId Members"

    Private ReadOnly Property _id() As Guid Implements IHasId.Id
        Get
            Return Me._decisionRoleId
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Encapsulates a DecisionTeamMember
''' </summary>
Public NotInheritable Class TDecisionTeamMembers
    Implements IHasId

#Region "Constructor"

    ''' <summary>
    ''' Creates a new TDecisionTeamMember
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Deletes a TDecisionTeamMember from the database
    ''' </summary>
    Public Shared Function Delete(ByVal decisionteammemberId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim delHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(decisionteammemberId)
        ' The gate is the same as in the other Delete methods: CheckAllowDelete on the id, and
        ' False when refused.
        If Not delHelper.Allowed Then Return False
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionTeamMemberId", decisionteammemberId)
            ' Only the member row is targeted. Criteria whose DecisionTeamMemberId points at it
            ' are not touched by this statement.
            command.ExecuteNonQuery("DELETE FROM [DecisionTeamMembers] WHERE [DecisionTeamMemberId]=@i_DecisionTeamMemberId", CommandType.Text, bReturn)
        End Using
        delHelper.Commit(args)
        DataSyncHelper.RegisterDelete(GetType(TDecisionTeamMembers), decisionteammemberId)
        Return bReturn
    End Function

    ''' <summary>
    ''' Inserts a TDecisionTeamMember
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The row carries three foreign keys (role, contact and opportunity), all bound as
            ' Guids; any field never set goes in as Guid.Empty.
            command.AddID("@i_Id", _decisionTeamMemberId)
            command.AddParameter("@i_DecisionRoleId", _decisionRoleId)
            command.AddParameter("@i_ContactId", _contactId)
            command.AddParameter("@i_OpportunityId", _opportunityId)
            Dim now As DateTime = DateTime.UtcNow
            command.AddParameter("@LastEdit", now)
            command.AddParameter("@Creation", now)
            command.ExecuteNonQuery("INSERT INTO [DecisionTeamMembers] ([DecisionTeamMemberId],[DecisionRoleId],[ContactId],[OpportunityId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DecisionRoleId,@i_ContactId,@i_OpportunityId,@LastEdit,@Creation)", Function() Me.Update(parentItem), bReturn)
        End Using
        ' On failure the member id is cleared to Guid.Empty; on success the insert is registered
        ' with the parent item.
        If Not bReturn Then _decisionTeamMemberId = Guid.Empty Else DataSyncHelper.RegisterInsert(Me, parentItem)
        Return bReturn
    End Function

    ''' <summary>
    ''' Selects a single TDecisionTeamMember from the database.
    ''' </summary>
    Public Shared Function SelectOne(ByVal decisionteammemberId As Guid) As ExclusiveDataReader
        Dim bReturn As Boolean = False
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_DecisionTeamMemberId", decisionteammemberId)
            dr = command.ExecuteReader("SELECT [DecisionTeamMemberId],[DecisionRoleId],[ContactId],[OpportunityId],[LastEditDate],[CreationDate] FROM [DecisionTeamMembers] WHERE [DecisionTeamMemberId]=@i_DecisionTeamMemberId", CommandType.Text, bReturn)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Selects a collection of TDecisionTeamMember from the database.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim bReturn As Boolean = False
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            dr = command.ExecuteReader("SELECT [DecisionTeamMemberId],[DecisionRoleId],[ContactId],[OpportunityId],[LastEditDate],[CreationDate] FROM" & ControlChars.Tab & "[DecisionTeamMembers]", CommandType.Text, bReturn)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Selects a collection of TDecisionTeamMember from the database for a specific Opportunity
    ''' </summary>
    Public Shared Function SelectByOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim bReturn As Boolean = False
        Dim dr As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_OpportunityId", opportunityId)
            ' Same columns as SelectAll, narrowed to one opportunity. This is also the filter that
            ' TDecisionCriteria.SelectAllForOpportunity applies in its subselect.
            dr = command.ExecuteReader("SELECT [DecisionTeamMemberId],[DecisionRoleId],[ContactId],[OpportunityId],[LastEditDate],[CreationDate] FROM" & ControlChars.Tab & "[DecisionTeamMembers] WHERE [OpportunityId]=@i_OpportunityId", CommandType.Text, bReturn)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Updates the current TDecisionTeamMember
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DecisionTeamMemberId", _decisionTeamMemberId)
            command.AddParameter("@i_DecisionRoleId", _decisionRoleId)
            command.AddParameter("@i_ContactId", _contactId)
            command.AddParameter("@i_OpportunityId", _opportunityId)
            command.AddTimestamp()
            ' All three foreign keys are rewritten, so Update can move a member to another role,
            ' contact or opportunity.
            command.ExecuteNonQuery("UPDATE [DecisionTeamMembers] SET [DecisionRoleId]=@i_DecisionRoleId,[ContactId]=@i_ContactId,[OpportunityId]=@i_OpportunityId,[LastEditDate]=@LastEditDate WHERE [DecisionTeamMemberId] = @i_DecisionTeamMemberId", CommandType.Text, bReturn)
        End Using
        ' Registered with DataSyncHelper regardless of bReturn, as in the other Update methods of
        ' this file.
        DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return bReturn
    End Function

#End Region

#Region "Private Variables"
    ''' <summary>
    ''' The primary key. The other three Guids name rows in other tables and are matched by id only.
    ''' </summary>
    Private _decisionTeamMemberId As Guid
    Private _decisionRoleId As Guid
    Private _contactId As Guid
    Private _opportunityId As Guid
#End Region

#Region "Public Properties"

    Public Property DecisionTeamMemberId() As Guid
        Get
            Return _decisionTeamMemberId
        End Get
        Set(ByVal value As Guid)
            _decisionTeamMemberId = value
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

    Public Property DecisionRoleId() As Guid
        Get
            Return _decisionRoleId
        End Get
        Set(ByVal value As Guid)
            _decisionRoleId = value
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
#End Region

#Region "IHasId Members"

    ''' <summary>
    ''' Exposes the member id only through IHasId.
    ''' </summary>
    Private ReadOnly Property _id() As Guid Implements IHasId.Id
        Get
            Return Me._decisionTeamMemberId
        End Get
    End Property

#End Region

End Class
