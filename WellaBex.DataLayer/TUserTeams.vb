' Holds one user team row, its id and name, and writes it to the UserTeams table with
' parameterized statements. Delete and Update call DataSyncHelper only after their statement
' succeeded, while Insert registers the object after the attempt whatever its outcome. SelectOne
' and SelectAll hand back an open ExclusiveDataReader. Each disposes its command helper before
' returning, so the caller owns the reader and disposes it.
Option Explicit On
Public NotInheritable Class TUserTeams
    Implements WellaBex.IHasId
    Private _userTeamId As Guid
    Private _userTeam As String
    Public Property UserTeamId() As Guid
        Get
            Return _userTeamId
        End Get
        Set(ByVal Value As Guid)
            _userTeamId = Value
        End Set
    End Property
    Public Property UserTeam() As String
        Get
            Return _userTeam
        End Get
        Set(ByVal Value As String)
            _userTeam = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns False without running the delete when CheckAllowDelete refuses. Commit runs after
    ''' a successful delete statement, and RegisterDelete follows it.
    ''' </summary>
    Public Shared Function Delete(ByVal userTeamId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim result As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(userTeamId)
        If Not result.Allowed Then
            Return False
        End If
        Dim success As Boolean = False
        Using cmdHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmdHelper.AddParameter("@i_UserTeamId", userTeamId)
            ' The outcome comes back through success. result.Commit runs only when the DELETE
            ' succeeded, still inside the command helper's Using block.
            cmdHelper.ExecuteNonQuery("DELETE FROM [UserTeams] WHERE [UserTeamId]=@i_UserTeamId",System.Data.CommandType.Text, success)
            If success Then result.Commit(args)
        End Using

        If success Then DataSyncHelper.RegisterDelete(GetType(TUserTeams), userTeamId)
        Return success
    End Function
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The row is keyed by the current _userTeamId; Insert creates no id itself, so the
            ' caller sets it beforehand.
            cmd.AddID("@i_Id", _userTeamId)
            cmd.AddParameter("@i_UserTeam", _userTeam)
            ' One timestamp feeds both LastEditDate and CreationDate, so a fresh row shows equal
            ' values.
            Dim writeTime As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", writeTime)
            cmd.AddParameter("@Creation", writeTime)
            ' Update(parentItem) is passed as a delegate and is not called here; whether it runs
            ' is left to ExecuteNonQuery.
            cmd.ExecuteNonQuery("INSERT INTO [UserTeams] ([UserTeamId],[UserTeam],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_UserTeam,@LastEdit,@Creation)", Function() Update(parentItem), result)
            ' A failed insert clears the id to Guid.Empty, so the object no longer carries the id
            ' of a row that was not written.
            If Not result Then
                _userTeamId = Guid.Empty
            End If
        End Using
        DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function
    Public Shared Function SelectOne(ByVal userTeamId As Guid) As ExclusiveDataReader
        Dim success As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmdHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmdHelper.AddParameter("@i_UserTeamId", userTeamId)
            ' The reader outlives cmdHelper, which is disposed at End Using before the return.
            reader = cmdHelper.ExecuteReader("SELECT * FROM [UserTeams] WHERE [UserTeamId]=@i_UserTeamId",System.Data.CommandType.Text, success)
        End Using
        Return reader
    End Function
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim success As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmdHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            reader = cmdHelper.ExecuteReader("SELECT * FROM [UserTeams]",System.Data.CommandType.Text, success)
        End Using
        Return reader
    End Function
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Dim success As Boolean = False
        Using cmdHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmdHelper.AddParameter("@i_UserTeamId", _userTeamId)
            cmdHelper.AddParameter("@i_UserTeam", _userTeam)
            ' The statement's @LastEditDate is not added in this method, so it has to come from
            ' AddTimestamp.
            cmdHelper.AddTimestamp()
            cmdHelper.ExecuteNonQuery("UPDATE [UserTeams] SET [UserTeam]=@i_UserTeam,[LastEditDate]=@LastEditDate WHERE [UserTeamId]=@i_UserTeamId",System.Data.CommandType.Text, success)
        End Using
        ' parentItem reaches only the sync registration; the statement itself writes just the name
        ' and the edit date.
        If success Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return success
    End Function
    
    ''' <summary>
    ''' IHasId.Id is implemented privately and returns UserTeamId, so that id is reached only
    ''' through the interface.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As Guid Implements WellaBex.IHasId.Id
        Get
            Return UserTeamId
        End Get
    End Property
End Class
