' Gives the synchronization runtime the SQL it needs to exchange rows of the UserDefinedFields
' table, keyed by an integer UserDefinedFieldId. Selects for outgoing changes use the anchor
' window [last received, new received] against CreationDate, LastEditDate and the DeletionDate of
' a separate tombstone table. Writes of incoming changes apply unconditionally for inserts and
' conditionally for updates and deletes. Each write sets @sync_row_count so the runtime can detect
' rows it could not apply.
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient


Public Class UserDefinedFieldsSyncAdapter
	Inherits SyncAdapter
#Region "Constructor"	
	Public Sub New()
		InitializeCommands()
		InitializeAdapterProperties()
	End Sub
#End Region

#Region "Private Methods"
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Private Sub InitializeCommands()
		Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
		' The key is supplied by the caller as an Int parameter, so the incoming row's own id is
		' stored rather than one generated here.
		Me.InsertCommand.CommandText = "INSERT INTO dbo.UserDefinedFields ([UserDefinedFieldId], [Name], [DataType], [DataFormat], [DropDownValues], [LastEditDate], [CreationDate]) VALUES (@UserDefinedFieldId, @Name, @DataType, @DataFormat, @DropDownValues, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
		Me.InsertCommand.CommandType = System.Data.CommandType.Text
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserDefinedFieldId", System.Data.SqlDbType.Int))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		' This output parameter must be declared on every write command, because each SQL text
		' assigns @sync_row_count. Without it, execution would fail on an undeclared variable.
		Dim param0 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param0.Direction = System.Data.ParameterDirection.Output
		Me.InsertCommand.Parameters.Add(param0)
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
		' The deletion is skipped when the server row was edited after @sync_last_received_anchor
		' and @sync_force_write is not 1. The zero row count then marks a conflict. Example:
		' anchor 08:00, server edit 08:30, no force: the row is left in place.
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.UserDefinedFields WHERE ([UserDefinedFieldId] = @UserDefinedFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
		Me.DeleteCommand.CommandType = System.Data.CommandType.Text
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserDefinedFieldId", System.Data.SqlDbType.Int))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim param1 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param1.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(param1)
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
		' Name, DataType, DataFormat and DropDownValues are replaced with the incoming values. The
		' same last-anchor guard as the delete protects rows changed on the server since the last
		' sync.
		Me.UpdateCommand.CommandText = "UPDATE dbo.UserDefinedFields SET [Name] = @Name, [DataType] = @DataType, [DataFormat] = @DataFormat, [DropDownValues] = @DropDownValues, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([UserDefinedFieldId] = @UserDefinedFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
		Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		' Here the key is added after the column values, while the insert adds it first. SqlClient
		' binds Text-command parameters by name, so this order does not affect binding.
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserDefinedFieldId", System.Data.SqlDbType.Int))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim param2 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param2.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(param2)
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
		' Supplies the tombstone record for one id when an incoming change collides with a
		' server-side deletion.
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [UserDefinedFieldId], [DeletionDate] FROM dbo.UserDefinedFields_Tombstone " & _
	"WHERE ([UserDefinedFieldId] = @UserDefinedFieldId)"
		Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserDefinedFieldId", System.Data.SqlDbType.Int))
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
		' Reads the full current server row for one id, so the runtime has both versions of a
		' conflicting update.
		Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [UserDefinedFieldId], [Name], [DataType], [DataFormat], [DropDownValues], [LastEditDate], [CreationDate] FROM dbo.UserDefinedFields WHERE ([UserDefinedFieldId] = @UserDefinedFieldId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserDefinedFieldId", System.Data.SqlDbType.Int))
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
		' Only rows created strictly after the last anchor, up to and including the new anchor,
		' count as inserts. Each creation time therefore falls in exactly one sync window.
		Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [UserDefinedFieldId], [Name], [DataType], [DataFormat], [DropDownValues], [LastEditDate], [CreationDate] FROM dbo.UserDefinedFields WHERE ([CreationDate]" & _
	" > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor" & _
	")"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
		' Deleted rows come from the _Tombstone table, not the live table. @sync_initialized = 0
		' makes the query return nothing.
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [UserDefinedFieldId], [DeletionDate] FROM dbo.UserDefinedFields_Tombstone" & _
	" WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AN" & _
	"D [DeletionDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
		' Rows created inside the current window are excluded here and reported only as inserts.
		' Example, window 08:00–09:00: a row created at 07:00 and edited at 08:40 is returned, but
		' one created at 08:10 and edited at 08:40 is not.
		Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [UserDefinedFieldId], [Name], [DataType], [DataFormat], [DropDownValues], " & _
	"[LastEditDate], [CreationDate] FROM dbo.UserDefinedFields WHERE ([LastEditDate] " & _
	"> @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND" & _
	" [CreationDate] <= @sync_last_received_anchor)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Private Sub InitializeAdapterProperties()
		' The runtime pairs this adapter with the sync table of the same name, so renaming one
		' requires renaming the other.
		Me.TableName = "UserDefinedFields"
	End Sub
#End Region

End Class
