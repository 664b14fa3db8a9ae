Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.DAL

''' <summary>
''' One row of the Cases table, as a case keeps it and writes it.
''' </summary>
Partial Public NotInheritable Class TCases
    Implements IHasId

    Public Property CaseID As Guid
    Public Property CaseNumber As String
    Public Property Title As String
    Public Property Notes As String
    Public Property CreatedActivityID As Guid
    Public Property ClosedActivityID As Guid
    Public Property AssignedUserID As Guid
    Public Property AssignedContactID As Guid
    Public Property CategoryID As Guid
    Public Property StatusID As Guid

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return CaseID
        End Get
    End Property

    Public Function Clone() As TCases
        Return DirectCast(Me.MemberwiseClone(), TCases)
    End Function

    ''' <summary>
    ''' A new ID is written back to this row when it had none. CreationDate is set on insert only,
    ''' LastEditDate on insert and update, in UTC.
    ''' </summary>
    Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        dbc.SqlMode = mode
        Dim id As Guid = CaseID
        dbc.AddID("@CaseID", id)
        CaseID = id
        dbc.AddParameter("@CaseNumber", CaseNumber)
        dbc.AddParameter("@Title", Title)
        dbc.AddParameter("@Notes", Notes)
        dbc.AddParameter("@CreatedActivityID", CreatedActivityID)
        dbc.AddParameter("@ClosedActivityID", ClosedActivityID)
        dbc.AddParameter("@AssignedUserID", AssignedUserID)
        dbc.AddParameter("@AssignedContactID", AssignedContactID)
        dbc.AddParameter("@CategoryID", CategoryID)
        dbc.AddParameter("@StatusID", StatusID)
        If mode = CommandSqlMode.Insert Then dbc.AddParameter("@CreationDate", DateTime.UtcNow)
        dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
        Return dbc
    End Function

    Public Function Update(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            dbc.ExecuteNonQuery("UPDATE [Cases] " & dbc.GetSql, CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    Public Function Insert(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            dbc.ExecuteNonQuery("Insert Into [Cases] " & dbc.GetSql, Function() Me.Update(parentItem), result)
        End Using
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

End Class
