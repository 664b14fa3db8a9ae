' Exposes dbo.UserTeams to the Sync Framework server side. It selects teams created, edited or
' deleted within an anchor window for download, and it applies uploaded inserts, edits and deletes
' under a last-edit guard. Deletions are read from dbo.UserTeams_Tombstone, which holds only the
' key and DeletionDate of removed teams. The constructor builds every command and then sets the
' table name. The runtime fills the @sync_ parameters and reads @sync_row_count after each write
' to decide whether the change landed.
Imports System.Data.SqlClient

Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class UserTeamsSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        MyBase.New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = CType(New SqlCommand(), IDbCommand)
        ' A new team keeps whatever dates the client sent, so CreationDate and LastEditDate come
        ' from the uploading side rather than from the server clock.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.UserTeams ([UserTeamId], [UserTeam], [LastEditDate], [CreationDate" & _
            "]) VALUES (@UserTeamId, @UserTeam, @LastEditDate, @CreationDate) SET @sync_row_" & _
            "count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        ' No size is given, so SqlClient sizes the NVarChar from the value at execution time.
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UserTeam", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Dim paramsyncrowcount3 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount3.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsyncrowcount3)
        Me.DeleteCommand = CType(New SqlCommand(), IDbCommand)
        ' Example: a client last synced at anchor 12:00, and the team was edited on the server at
        ' 12:30. The row is kept and @sync_row_count is 0, so the delete counts as not applied
        ' unless it is retried with @sync_force_write = 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.UserTeams WHERE ([UserTeamId] = @UserTeamId) AND (@sync_force_wri" & _
            "te = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @" & _
            "@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount4 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount4.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsyncrowcount4)
        Me.UpdateCommand = CType(New SqlCommand(), IDbCommand)
        ' Only UserTeam and the two dates change; UserTeamId is the match key and is never
        ' rewritten.
        Me.UpdateCommand.CommandText = "UPDATE dbo.UserTeams SET [UserTeam] = @UserTeam, [LastEditDate] = @LastEditDate, " & _
            "[CreationDate] = @CreationDate WHERE ([UserTeamId] = @UserTeamId) AND (@sync_for" & _
            "ce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_co" & _
            "unt = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UserTeam", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount5 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount5.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsyncrowcount5)
        Me.SelectConflictDeletedRowsCommand = CType(New SqlCommand(), IDbCommand)
        ' Looks up the tombstone for one key, letting the runtime tell a clash with a team already
        ' deleted on the server apart from a clash with an edited one.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [UserTeamId], [DeletionDate] FROM dbo.UserTeams_Tombstone WHERE ([UserTeamI" & _
            "d] = @UserTeamId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = CType(New SqlCommand(), IDbCommand)
        ' Fetches the live server row for one key when a write above affected no rows.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [UserTeamId], [UserTeam], [LastEditDate], [CreationDate] FROM dbo.UserTeams" & _
            " WHERE ([UserTeamId] = @UserTeamId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = CType(New SqlCommand(), IDbCommand)
        ' The window is exclusive at the last anchor and inclusive at the new one, so consecutive
        ' syncs never pick up the same created team twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [UserTeamId], [UserTeam], [LastEditDate], [CreationDate] FROM dbo.UserTeams" & _
            " WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_" & _
            "new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = CType(New SqlCommand(), IDbCommand)
        ' When @sync_initialized is 0, the WHERE clause is false for every tombstone, so no
        ' deletes are downloaded. Example: with anchors of 12:00 and 12:10, a team deleted at
        ' 12:05 is sent as a delete only when the flag is 1.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [UserTeamId], [DeletionDate] FROM dbo.UserTeams_Tombstone WHERE (@sync_init" & _
            "ialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <" & _
            "= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = CType(New SqlCommand(), IDbCommand)
        ' The CreationDate condition keeps a team that was created and renamed in the same window
        ' out of this set, since it already arrives through the inserts query with its latest
        ' values.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [UserTeamId], [UserTeam], [LastEditDate], [CreationDate] FROM dbo.UserTeams" & _
            " WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_" & _
            "new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub
    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' This value is the name the runtime uses to pair this adapter with its sync table.
        MyBase.TableName = "UserTeams"
    End Sub
End Class
