Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.DAL

''' <summary>
''' One row of the Campaigns table, as a campaign keeps it and writes it.
''' </summary>
Partial Public NotInheritable Class TCampaigns
    Implements IHasId

    Public Property CampaignID As Guid
    Public Property Name As String
    Public Property Description As String
    Public Property StartDate As Date
    ''' <summary>
    ''' Nothing when the campaign has no end date (a NULL column).
    ''' </summary>
    Public Property EndDate As Date?
    Public Property OwnerUserID As Guid
    Public Property TypeId As Guid
    Public Property StatusId As Guid
    Public Property NumberSent As Integer
    Public Property ActualCost As Decimal
    Public Property ExpectedRevenue As Decimal
    Public Property ExpectedResponse As Integer

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return CampaignID
        End Get
    End Property

    Public Function Clone() As TCampaigns
        Return DirectCast(Me.MemberwiseClone(), TCampaigns)
    End Function

    ''' <summary>
    ''' A new ID is written back to this row when it had none. CreationDate is set on insert only,
    ''' LastEditDate on insert and update, in UTC.
    ''' </summary>
    Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        dbc.SqlMode = mode
        Dim id As Guid = CampaignID
        dbc.AddID("@CampaignID", id)
        CampaignID = id
        dbc.AddParameter("@Name", Name)
        dbc.AddParameter("@Description", Description)
        dbc.AddParameter("@StartDate", StartDate)
        dbc.AddParameter("@EndDate", EndDate)
        dbc.AddParameter("@OwnerUserID", OwnerUserID)
        dbc.AddParameter("@TypeId", TypeId)
        dbc.AddParameter("@StatusId", StatusId)
        dbc.AddParameter("@NumberSent", CObj(NumberSent))
        dbc.AddParameter("@ActualCost", CObj(ActualCost))
        dbc.AddParameter("@ExpectedRevenue", CObj(ExpectedRevenue))
        dbc.AddParameter("@ExpectedResponse", CObj(ExpectedResponse))
        If mode = CommandSqlMode.Insert Then dbc.AddParameter("@CreationDate", DateTime.UtcNow)
        dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
        Return dbc
    End Function

    Public Function Update(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            dbc.ExecuteNonQuery("UPDATE [Campaigns] " & dbc.GetSql, CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    Public Function Insert(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            dbc.ExecuteNonQuery("Insert Into [Campaigns] " & dbc.GetSql, Function() Me.Update(parentItem), result)
        End Using
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

End Class
