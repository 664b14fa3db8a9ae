Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.DAL

''' <summary>
''' One row of the CampaignElements table: a lead or contact (or a bare e-mail address) that a
''' campaign reaches, and when it was contacted.
''' </summary>
<Serializable()> _
<TableName("CampaignElements")> _
Public NotInheritable Class TCampaignElement
    Implements IHasId

    Private Const SQL_SELECT As String = "SELECT * From CampaignElements"

    Public Property CampaignElementID As Guid
    Public Property CampaignID As Guid
    Public Property LeadID As Guid?
    Public Property ContactID As Guid?
    Public Property Email As String
    Public Property Contacted As Date?

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return CampaignElementID
        End Get
    End Property

    Public Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@id", id)
            Return db.ExecuteReader(SQL_SELECT & " WHERE CampaignElementID=@id")
        End Using
    End Function

    Public Shared Function SelectByCampaign(ByVal campaignId As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@cid", campaignId)
            Return db.ExecuteReader(SQL_SELECT & " WHERE CampaignID=@cid")
        End Using
    End Function

    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean
        Dim d As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not d.Allowed Then Return False
        Dim result As Boolean = False
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            db.AddParameter("@ID", id)
            db.ExecuteNonQuery("Delete From [CampaignElements] Where CampaignElementID=@ID", result)
            If result Then DataSyncHelper.RegisterDelete(GetType(TCampaignElement), id)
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
        Dim elementId As Guid = CampaignElementID
        dbc.AddID("@CampaignElementID", elementId)
        CampaignElementID = elementId
        dbc.AddParameter("@CampaignID", CampaignID)
        dbc.AddParameter("@LeadID", LeadID)
        dbc.AddParameter("@ContactID", ContactID)
        dbc.AddParameter("@Email", Email)
        dbc.AddParameter("@Contacted", Contacted)
        If mode = CommandSqlMode.Insert Then dbc.AddParameter("@CreationDate", DateTime.UtcNow)
        dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
        Return dbc
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            dbc.ExecuteNonQuery("UPDATE [CampaignElements] " & dbc.GetSql, CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            dbc.ExecuteNonQuery("Insert Into [CampaignElements] " & dbc.GetSql, Function() Me.Update(parentItem), result)
        End Using
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

End Class
