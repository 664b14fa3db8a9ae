' Sets up a Sync Framework server SyncAdapter for dbo.ContactProducts with eight SQL commands.
' Three apply a client's uploaded inserts, updates and deletes; two read the server row or its
' dbo.ContactProducts_Tombstone entry when an upload conflicts; three pick the server changes to
' download. Downloads use the span after @sync_last_received_anchor up to and including
' @sync_new_received_anchor, tested on CreationDate, LastEditDate or DeletionDate. Uploaded
' updates and deletes touch only rows not edited on the server after the last anchor, unless
' forced.
Imports Microsoft.Synchronization.Data.Server

Public Class ContactProductsSyncAdapter
    Inherits SyncAdapter

#Region "Constructor"
    ''' <summary>
    ''' The commands are built first and the table name second. Each call sets separate properties,
    ''' so the order only matters in that both must run before use.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region "InitializeCommands"
    ''' <summary>
    ''' Marked so the debugger steps over it; it only fills in command objects and their parameters.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -------------- InsertCommand --------------
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' Copies all seven columns from the client row, timestamps included. A successful insert
        ' leaves 1 in @sync_row_count, which the provider takes as the sign that the row was
        ' applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactProducts (" + _
    "[ContactProductId], " + _
    "[Name], " + _
    "[Description], " + _
    "[Order], " + _
    "[Enabled], " + _
    "[LastEditDate], " + _
    "[CreationDate]) VALUES (@ContactProductId, @Name, @Description, @Order, @Enabled," + _
    " @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' This must be an output parameter, or the count assigned in the SQL text would not be
        ' returned to the provider.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)

        ' -------------- DeleteCommand --------------
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The row goes only if a forced write is requested or its server LastEditDate is not later
        ' than the last received anchor. Example: anchor 14:00, server edit at 14:20, no force;
        ' nothing is deleted, the count is 0, and the provider moves to conflict handling.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactProducts WHERE ([ContactProductId] = @ContactProductId) A" + _
    "ND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET " + _
    "@sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        ' Bit flag supplied per execution; 0 keeps the LastEditDate check in force, and 1 skips
        ' it.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

        ' -------------- UpdateCommand --------------
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Overwrites every non-key column, CreationDate included, under the same LastEditDate
        ' guard as the delete. A server row edited at 13:50 with anchor 14:00 is updated, while a
        ' server edit at 14:20 leaves the count at 0 unless forced.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactProducts SET [Name] = @Name, [Description] = @Description, [Orde" + _
    "r] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate]" + _
    " = @CreationDate WHERE ([ContactProductId] = @ContactProductId) AND (@sync_force" + _
    "_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count" + _
    " = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key parameter follows the SET values; named binding in SqlClient makes this order
        ' irrelevant.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

        ' -------------- SelectConflictDeletedRowsCommand --------------
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' One tombstone lookup by key. A returned row shows the server deleted it; an empty result
        ' shows no recorded deletion.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactProductId], [DeletionDate] FROM dbo.ContactProducts_Tombstone WHERE" + _
    " ([ContactProductId] = @ContactProductId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectConflictUpdatedRowsCommand --------------
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Reads the live server row by key so the conflict holds the server's current column
        ' values.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactProductId], [Name], [Description], [Order], [Enabled], [LastEditDat" + _
    "e], [CreationDate] FROM dbo.ContactProducts WHERE ([ContactProductId] = @ContactP" + _
    "roductId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectIncrementalInsertsCommand --------------
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Picks rows created after the last anchor and no later than the new one. With anchors
        ' 14:00 and 15:00, a row created at 15:00 belongs to this window, and the next window
        ' begins after 15:00, so it is never sent twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactProductId], [Name], [Description], [Order], [Enabled], [LastEditDat" + _
    "e], [CreationDate] FROM dbo.ContactProducts WHERE ([CreationDate] > @sync_last_re" + _
    "ceived_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalDeletesCommand --------------
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' On a client's first sync @sync_initialized is 0, so no tombstones are returned; the
        ' client has nothing to delete yet.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactProductId], [DeletionDate] FROM dbo.ContactProducts_Tombstone WHERE" + _
    " (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Dele" + _
    "tionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalUpdatesCommand --------------
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' The extra CreationDate test stops a row that was both created and edited inside the
        ' window from also being sent as an update. Example: anchors 14:00 and 15:00; created
        ' 14:10 and edited 14:30 goes as an insert only, while created 12:00 and edited 14:30 goes
        ' as an update only.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactProductId], [Name], [Description], [Order], [Enabled], [LastEditDat" + _
    "e], [CreationDate] FROM dbo.ContactProducts WHERE ([LastEditDate] > @sync_last_re" + _
    "ceived_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate]" + _
    " <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
#End Region

#Region "InitializeAdapterProperties"
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The name by which the provider links this adapter to its sync table.
        Me.TableName = "ContactProducts"
    End Sub
#End Region
End Class
