' Tells the synchronization runtime how to read and write rows of the OpportunityAttachments table
' on the server side. The constructor builds the insert, update and delete commands and five
' select commands, then names the table. Outgoing changes are chosen by comparing CreationDate,
' LastEditDate and the tombstone DeletionDate with a window between two anchor timestamps that the
' runtime supplies. Incoming updates and deletes only touch rows not edited since the last
' received anchor, unless the write is forced. Each write reports its affected-row count in
' @sync_row_count.
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient


Public Class OpportunityAttachmentsSyncAdapter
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
		' The insert has no anchor or existence check, so an incoming new row is always written.
		Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
		Me.InsertCommand.CommandText = "INSERT INTO dbo.OpportunityAttachments ([OpportunityAttachmentId], [OpportunityI" & _
	"d], [Title], [Path], [Data], [LastEditDate], [CreationDate]) VALUES (@Opportunity" & _
	"AttachmentId, @OpportunityId, @Title, @Path, @Data, @LastEditDate, @CreationDate" & _
	") SET @sync_row_count = @@rowcount"
		Me.InsertCommand.CommandType = System.Data.CommandType.Text
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityAttachmentId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Path", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.Image))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		' @@rowcount is copied into this output parameter straight after the statement. The
		' runtime reads it after the command runs to learn whether the row was applied.
		Dim param0 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param0.Direction = System.Data.ParameterDirection.Output
		Me.InsertCommand.Parameters.Add(param0)
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
		' A row is deleted only when @sync_force_write is 1 or its LastEditDate is no later than
		' the last received anchor. Example: with the anchor at 10:00 and a server edit at 10:20,
		' nothing matches, @sync_row_count is 0, and the delete is held back as a conflict. With a
		' forced write it goes through.
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityAttachments WHERE ([OpportunityAttachmentId] = @Oppor" & _
	"tunityAttachmentId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_" & _
	"received_anchor)) SET @sync_row_count = @@rowcount"
		Me.DeleteCommand.CommandType = System.Data.CommandType.Text
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityAttachmentId", System.Data.SqlDbType.UniqueIdentifier))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim param1 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param1.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(param1)
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
		' The update uses the same guard as the delete. LastEditDate and CreationDate are
		' overwritten with the incoming values, so later incremental selects judge this row by
		' those timestamps.
		Me.UpdateCommand.CommandText = "UPDATE dbo.OpportunityAttachments SET [OpportunityId] = @OpportunityId, [Title] " & _
	"= @Title, [Path] = @Path, [Data] = @Data, [LastEditDate] = @LastEditDate, [Creat" & _
	"ionDate] = @CreationDate WHERE ([OpportunityAttachmentId] = @OpportunityAttachme" & _
	"ntId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_ancho" & _
	"r)) SET @sync_row_count = @@rowcount"
		Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Path", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.Image))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityAttachmentId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim param2 As SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		param2.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(param2)
		' Looks up one key in the tombstone table, so the runtime can tell whether a row that a
		' guarded write did not find was deleted on the server.
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityAttachmentId], [DeletionDate] FROM dbo.OpportunityAttachments_" & _
	"Tombstone WHERE ([OpportunityAttachmentId] = @OpportunityAttachmentId)"
		Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityAttachmentId", System.Data.SqlDbType.UniqueIdentifier))
		' Returns the current server copy of one row, for comparison with an incoming change that
		' affected no rows.
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
		Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityAttachmentId], [OpportunityId], [Title], [Path], [Data], [Last" & _
	"EditDate], [CreationDate] FROM dbo.OpportunityAttachments WHERE ([OpportunityAtt" & _
	"achmentId] = @OpportunityAttachmentId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OpportunityAttachmentId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
		' The window is open at the last anchor and closed at the new one. With a last anchor of
		' 10:00 and a new anchor of 11:00, a row created at 10:00 went out in the previous sync.
		' One created at 10:30 goes now, and one created at 11:05 waits for the next sync.
		Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityAttachmentId], [OpportunityId], [Title], [Path], [Data], [Last" & _
	"EditDate], [CreationDate] FROM dbo.OpportunityAttachments WHERE ([CreationDate] " & _
	"> @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
		' When @sync_initialized is 0 the whole condition is false, so no deletes are returned.
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityAttachmentId], [DeletionDate] FROM dbo.OpportunityAttachments_" & _
	"Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_" & _
	"anchor AND [DeletionDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
		' The test CreationDate <= last anchor keeps rows created inside this window out of the
		' updates, because the inserts query already sends them. Example, for a 10:00–11:00
		' window: a row created at 09:00 and edited at 10:45 is an update, but one created at
		' 10:30 and edited at 10:45 is only an insert.
		Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityAttachmentId], [OpportunityId], [Title], [Path], [Data], [Last" & _
	"EditDate], [CreationDate] FROM dbo.OpportunityAttachments WHERE ([LastEditDate] " & _
	"> @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND" & _
	" [CreationDate] <= @sync_last_received_anchor)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Private Sub InitializeAdapterProperties()
		' The runtime matches this adapter to its sync table by this name, so the two must agree.
		Me.TableName = "OpportunityAttachments"
	End Sub
#End Region

End Class
