Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.DAL

''' <summary>
''' One row of the ChangeDrivers table: a reason for change that a decision team member of an
''' opportunity gives, with its rank and the unique advantage answering it.
''' </summary>
<Serializable()> _
Public NotInheritable Class TChangeDrivers
    Implements IHasId

    Private Const SQL_SELECT As String = "SELECT cd.* FROM [ChangeDrivers] cd"

    Public Property ChangeDriverId As Guid
    Public Property Description As String
    Public Property Rank As Integer
    Public Property UniqueAdvantage As String
    Public Property DecisionTeamMemberId As Guid

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return ChangeDriverId
        End Get
    End Property

    Public Shared Function SelectOne(ByVal changeDriverId As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@id", changeDriverId)
            Return db.ExecuteReader(SQL_SELECT & " WHERE cd.ChangeDriverId=@id")
        End Using
    End Function

    Public Shared Function SelectAllForTeamMember(ByVal decisionTeamMemberId As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@mid", decisionTeamMemberId)
            Return db.ExecuteReader(SQL_SELECT & " WHERE cd.DecisionTeamMemberId=@mid")
        End Using
    End Function

    ''' <summary>
    ''' The change drivers of every decision team member of the opportunity.
    ''' </summary>
    Public Shared Function SelectAllForOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@oid", opportunityId)
            Return db.ExecuteReader(SQL_SELECT & " INNER JOIN [DecisionTeamMembers] m ON cd.DecisionTeamMemberId=m.DecisionTeamMemberId WHERE m.OpportunityId=@oid")
        End Using
    End Function

    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean
        Dim d As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not d.Allowed Then Return False
        Dim result As Boolean = False
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            db.AddParameter("@ID", id)
            db.ExecuteNonQuery("Delete From [ChangeDrivers] Where ChangeDriverId=@ID", result)
            If result Then DataSyncHelper.RegisterDelete(GetType(TChangeDrivers), id)
            If result Then d.Commit(args)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' A new ID is written back to this row when it had none. CreationDate is set on insert only,
    ''' LastEditDate on insert and update, in UTC.
    ''' </summary>
    Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        dbc.SqlMode = mode
        Dim rowId As Guid = ChangeDriverId
        dbc.AddID("@ChangeDriverId", rowId)
        ChangeDriverId = rowId
        dbc.AddParameter("@Description", Description)
        dbc.AddParameter("@Rank", CObj(CShort(Rank)))
        dbc.AddParameter("@UniqueAdvantage", UniqueAdvantage)
        dbc.AddParameter("@DecisionTeamMemberId", DecisionTeamMemberId)
        If mode = CommandSqlMode.Insert Then dbc.AddParameter("@CreationDate", DateTime.UtcNow)
        dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
        Return dbc
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            dbc.ExecuteNonQuery("UPDATE [ChangeDrivers] " & dbc.GetSql, CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            dbc.ExecuteNonQuery("Insert Into [ChangeDrivers] " & dbc.GetSql, Function() Me.Update(parentItem), result)
        End Using
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

End Class
