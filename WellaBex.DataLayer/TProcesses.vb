' Maps a row of the Processes table, which is one step with start and end dates linked to a
' process type and a decision team member, and runs that table's SQL. Insert and Update write all
' six fields and report success to DataSyncHelper. The shared select methods return readers
' filtered by process id, by team member, or by opportunity through the DecisionTeamMembers table.
' Delete checks CheckAllowDelete first, while DeleteByDecisionTeamMember removes every process of
' one member in a single statement with no check and no sync registration. A failed Insert clears
' ProcessId.
Imports System.ComponentModel
Imports WellaBex.CommonData
Public NotInheritable Class TProcesses
    Implements IHasId
    ''' <summary>
    ''' Key of the row, reset to Guid.Empty when Insert fails.
    ''' </summary>
    Private _processId As Guid
    Private _stepname As String
    Private _startdate As DateTime
    Private _enddate As DateTime
    ''' <summary>
    ''' Insert and Update write both links exactly as given; the ProcessTypes and
    ''' DecisionTeamMembers rows they name are not read anywhere in this class.
    ''' </summary>
    Private _processtypeId As Guid
    Private _decisionteammemberId As Guid

    Public Property ProcessId() As Guid
        Get
            Return _processId
        End Get
        Set(ByVal value As Guid)
            _processId = value
        End Set
    End Property

    Public Property StepName() As String
        Get
            Return _stepname
        End Get
        Set(ByVal value As String)
            _stepname = value
        End Set
    End Property

    Public Property StartDate() As DateTime
        Get
            Return _startdate
        End Get
        Set(ByVal value As DateTime)
            _startdate = value
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return _enddate
        End Get
        Set(ByVal value As DateTime)
            _enddate = value
        End Set
    End Property

    Public Property DecisionTeamMemberId() As Guid
        Get
            Return _decisionteammemberId
        End Get
        Set(ByVal value As Guid)
            _decisionteammemberId = value
        End Set
    End Property

    Public Property ProcessTypeId() As Guid
        Get
            Return _processtypeId
        End Get
        Set(ByVal value As Guid)
            _processtypeId = value
        End Set
    End Property

    Public Sub New()
    End Sub


    ''' <summary>
    ''' Same order as the other deletes: a refused check returns False with the table untouched.
    ''' Otherwise it deletes and, when that succeeds, commits the helper with args, then registers
    ''' the delete for sync.
    ''' </summary>
    Public Shared Function Delete(ByVal processId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(processId)
        If Not helper.Allowed Then
            Return False
        End If
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ProcessId", processId)
            cmd.ExecuteNonQuery("DELETE FROM [Processes] WHERE [ProcessId]=@i_ProcessId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then
            helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TProcesses), processId)
        End If
        Return executionSucceeded
    End Function
    ''' <summary>
    ''' Deletes every row for the member, whether that is none, one or many. Unlike Delete it skips
    ''' CheckAllowDelete, DeleteHelper.Commit and DataSyncHelper, and it returns only the flag that
    ''' ExecuteNonQuery sets.
    ''' </summary>
    Public Shared Function DeleteByDecisionTeamMember(ByVal decisionteammemberId As Guid) As Boolean
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_DecisionTeamMemberId", decisionteammemberId)
            cmd.ExecuteNonQuery("DELETE FROM [Processes] WHERE [DecisionTeamMemberId]=@i_DecisionTeamMemberId", CommandType.Text, executionSucceeded)
        End Using
        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Follows the same steps as the other inserts: one UtcNow for both timestamps, Update handed
    ''' to ExecuteNonQuery as a function, and then either the id is cleared on failure or the insert
    ''' is registered for sync.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", _processId)
            cmd.AddParameter("@i_StepName", _stepname)
            cmd.AddParameter("@i_StartDate", _startdate)
            cmd.AddParameter("@i_EndDate", _enddate)
            cmd.AddParameter("@i_ProcessTypeId", _processtypeId)
            cmd.AddParameter("@i_DecisionTeamMemberId", _decisionteammemberId)
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)
            ' The column list puts DecisionTeamMemberId before ProcessTypeId, and the VALUES list
            ' follows that order, so the two lists must be changed together.
            cmd.ExecuteNonQuery("INSERT INTO [Processes] ([ProcessId],[StepName],[StartDate],[EndDate],[DecisionTeamMemberId],[ProcessTypeId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_StepName,@i_StartDate,@i_EndDate,@i_DecisionTeamMemberId,@i_ProcessTypeId,@LastEdit,@Creation)", Function() Me.Update(parentItem), outcome)

        End Using
        If Not outcome Then
            _processId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return outcome
    End Function

    Public Shared Function SelectOne(ByVal processId As Guid) As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_ProcessId", processId)
            reader = cmd.ExecuteReader("SELECT [ProcessId],[StepName],[StartDate],[EndDate],[DecisionTeamMemberId],[ProcessTypeId] FROM [Processes] WHERE [ProcessId]=@i_ProcessId", CommandType.Text, outcome)
        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Returns every step for one decision team member, with no ORDER BY.
    ''' </summary>
    Public Shared Function SelectAllForTeamMember(ByVal decisionteammemberId As Guid) As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_DecisionTeamMemberId", decisionteammemberId)
            reader = cmd.ExecuteReader("SELECT [ProcessId],[StepName],[StartDate],[EndDate],[DecisionTeamMemberId],[ProcessTypeId] FROM [Processes] WHERE [DecisionTeamMemberId]=@i_DecisionTeamMemberId", CommandType.Text, outcome)
        End Using
        Return reader
    End Function
    ''' <summary>
    ''' Joins through DecisionTeamMembers: the subquery picks the member ids that belong to the
    ''' opportunity, and every process of those members comes back. An opportunity with no members
    ''' gives an empty reader.
    ''' </summary>
    Public Shared Function SelectAllForOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_OpportunityId", opportunityId)
            reader = cmd.ExecuteReader("SELECT [ProcessId],[StepName],[StartDate],[EndDate],[DecisionTeamMemberId],[ProcessTypeId] FROM [Processes] WHERE [DecisionTeamMemberId] in (SELECT [DecisionTeamMemberId] FROM [DecisionTeamMembers] WHERE [OpportunityId] = @i_OpportunityId)", CommandType.Text, outcome)
        End Using
        Return reader
    End Function
    ''' <summary>
    ''' Uses the same filter as SelectAllForOpportunity, narrowed to one process type that the
    ''' caller names by an integer rather than a Guid.
    ''' </summary>
    Public Shared Function SelectAllForOpportunityByType(ByVal opportunityId As Guid, ByVal processTypeId As Integer) As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            ' The integer is appended to a fixed Guid prefix, so 3 becomes
            ' 00000000-0000-0000-0000-000000000003.
            cmd.AddParameter("@i_ProcessTypeId", New Guid("00000000-0000-0000-0000-00000000000" & processTypeId))
            cmd.AddParameter("@i_OpportunityId", opportunityId)
            ' FROM and the table name are separated by a tab character, which SQL treats as
            ' ordinary whitespace.
            reader = cmd.ExecuteReader("SELECT [ProcessId],[StepName],[StartDate],[EndDate],[DecisionTeamMemberId],[ProcessTypeId] FROM" & vbTab & "[Processes] WHERE [ProcessTypeId] = @i_ProcessTypeId AND [DecisionTeamMemberId] IN (SELECT [DecisionTeamMemberId] FROM [DecisionTeamMembers] WHERE [OpportunityId] = @i_OpportunityId)", CommandType.Text, outcome)
        End Using
        Return reader
    End Function
    ''' <summary>
    ''' Rewrites every column of the row keyed by ProcessId, including both links, and leaves
    ''' CreationDate as inserted.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_StepName", _stepname)
            cmd.AddParameter("@i_StartDate", _startdate)
            cmd.AddParameter("@i_EndDate", _enddate)
            cmd.AddParameter("@i_DecisionTeamMemberId", _decisionteammemberId)
            cmd.AddParameter("@i_ProcessTypeId", _processtypeId)
            cmd.AddParameter("@i_ProcessId", _processId)
            ' Supplies the @LastEditDate named in the statement, which no other line adds.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [Processes] SET [StepName]=@i_StepName,[StartDate]=@i_StartDate,[EndDate]=@i_EndDate,[DecisionTeamMemberId]=@i_DecisionTeamMemberId,[ProcessTypeId]=@i_ProcessTypeId,[LastEditDate]=@LastEditDate WHERE [ProcessId] = @i_ProcessId", CommandType.Text, outcome)

        End Using
        If outcome Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return outcome
    End Function

    ''' <summary>
    ''' Private IHasId implementation that exposes ProcessId to code holding the record as IHasId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ProcessId
        End Get
    End Property
End Class
