' Builds a Sync Framework server adapter for the OpportunityDetailData table, creating every
' command once in the constructor. The three select-incremental commands collect rows created,
' edited or tombstoned between two datetime anchors. Incoming changes go through the insert,
' update and delete commands, each of which reports its affected count in @sync_row_count. When an
' update or delete affects zero rows, the two single-key selects fetch the current server row or
' its tombstone. Change detection depends on CreationDate and LastEditDate in the main table and
' DeletionDate in OpportunityDetailData_Tombstone, so every writer must keep those columns
' current.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

Public Class OpportunityDetailDataSyncAdapter
Inherits SyncAdapter

#Region "SyncAdapter Constructors"
' ---------------------------------------------------------
' Constructors
' ---------------------------------------------------------
Public Sub New()
      ' Both setup steps only assign properties on this instance. No connection is opened, and no
      ' command is given a Connection here.
      Me.InitializeCommands()
Me.InitializeAdapterProperties()

End Sub
#End Region

#Region "InitializeCommand method"
' ---------------------------------------------------------
' InitializeCommands method
'
' Creates all of the SyncAdapter commands including:
' - NonQuery Commands
' - SelectRow Commands
' - SelectIncremental Commands
' ---------------------------------------------------------
   <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
   Private Sub InitializeCommands()
' Create Insert Command
Me.InsertCommand = New SqlCommand()
' The trailing SET copies @@rowcount into the output parameter, so the caller can tell a written
' row (1) from nothing written (0). It must stay directly after the INSERT, or @@rowcount would
' describe a different statement.
Me.InsertCommand.CommandText = "INSERT INTO dbo.OpportunityDetailData ([OpportunityDetailDataId], [OpportunityDetailFieldId], [OpportunityId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp]) VALUES (@OpportunityDetailDataId, @OpportunityDetailFieldId, @OpportunityId, @Data, @LastEditDate, @CreationDate, @DateData, @NumericData, @Notes, @DetailsStamp) SET @sync_row_count = @@rowcount"
Me.InsertCommand.CommandType = CommandType.Text

' Add Insert parameters
Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityDetailDataId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@DateData", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@NumericData", SqlDbType.Decimal))
Me.InsertCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NText))
Me.InsertCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))

' Add Output Param
Dim param As SqlParameter
' Each command gets its own @sync_row_count object, because a SqlParameter can belong to only one
' parameter collection at a time.
Dim paramsyncrowcount As New SqlParameter("@sync_row_count", SqlDbType.Int)
paramsyncrowcount.Direction = ParameterDirection.Output
Me.InsertCommand.Parameters.Add(paramsyncrowcount)


' Create Delete Command
Me.DeleteCommand = New SqlCommand()
' The anchor test is the conflict guard. With a last anchor of 10:00 and a server edit at 10:05,
' LastEditDate is past the anchor, so nothing is deleted and @sync_row_count is 0. Passing
' @sync_force_write = 1 skips the test and deletes regardless of LastEditDate.
Me.DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityDetailData WHERE ([OpportunityDetailDataId] = @OpportunityDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
Me.DeleteCommand.CommandType = CommandType.Text

' Add Delete Parameters
Me.DeleteCommand.Parameters.Add(New SqlParameter("@OpportunityDetailDataId", SqlDbType.UniqueIdentifier))
Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

' Add delete output param
param = New SqlParameter("@sync_row_count", SqlDbType.Int)
param.Direction = ParameterDirection.Output
Me.DeleteCommand.Parameters.Add(param)


' Create Update Command
Me.UpdateCommand = New SqlCommand()
' Uses the same guard as the delete: the row is overwritten only if it has not been edited on the
' server since the client last received changes, or when the write is forced. LastEditDate is
' taken from the incoming value, which later incremental selects compare against.
Me.UpdateCommand.CommandText = "UPDATE dbo.OpportunityDetailData SET [OpportunityDetailFieldId] = @OpportunityDetailFieldId, [OpportunityId] = @OpportunityId, [Data] = @Data, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [DateData] = @DateData, [NumericData] = @NumericData, [Notes] = @Notes, [DetailsStamp] = @DetailsStamp WHERE ([OpportunityDetailDataId] = @OpportunityDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
Me.UpdateCommand.CommandType = CommandType.Text

' Add Update Parameters
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@DateData", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@NumericData", SqlDbType.Decimal))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NText))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))
' SqlClient binds text-command parameters by name, so the key and sync parameters may follow the
' column parameters in any order.
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityDetailDataId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

' Add Update output param
Dim updatesyncrowcount As New SqlParameter("@sync_row_count", SqlDbType.Int)
updatesyncrowcount.Direction = ParameterDirection.Output
Me.UpdateCommand.Parameters.Add(updatesyncrowcount)


' Create SelectConflictDeletedRowsCommand Command
Me.SelectConflictDeletedRowsCommand = New SqlCommand()
' Looks up the tombstone for one key. A returned row shows that the server deleted the row the
' client tried to change.
Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityDetailDataId], [DeletionDate] FROM dbo.OpportunityDetailData_Tombstone WHERE ([OpportunityDetailDataId] = @OpportunityDetailDataId)"
Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text

' Add SelectConflictDeletedRowsCommand Parameters
Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityDetailDataId", SqlDbType.UniqueIdentifier))

' Create SelectConflictUpdatedRowsCommand Command
Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
' Returns the live server row for one key, so the server's version is available when an update or
' delete hit zero rows.
Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityDetailDataId], [OpportunityDetailFieldId], [OpportunityId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.OpportunityDetailData WHERE ([OpportunityDetailDataId] = @OpportunityDetailDataId)"
Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text

' Add SelectConflictUpdatedRowsCommand Parameters
Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityDetailDataId", SqlDbType.UniqueIdentifier))

' Create SelectIncrementalInsertsCommand Command
Me.SelectIncrementalInsertsCommand = New SqlCommand()
' The window is half-open, (last, new]. With last = 10:00 and new = 11:00, a row created at 10:30
' is sent, but one created exactly at 10:00 is not, because the previous window already ended
' there.
Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityDetailDataId], [OpportunityDetailFieldId], [OpportunityId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.OpportunityDetailData WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text

' Add SelectIncrementalInsertsCommand Parameters
Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

' Create SelectIncrementalDeletesCommand Command
Me.SelectIncrementalDeletesCommand = New SqlCommand()
' @sync_initialized = 0 marks a first sync, when the client holds no rows yet, so no tombstones
' are returned. After that, deletions use the same (last, new] window on DeletionDate.
Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityDetailDataId], [DeletionDate] FROM dbo.OpportunityDetailData_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text

' Add SelectIncrementalDeletesCommand Parameters
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

' Create SelectIncrementalUpdatesCommand Command
Me.SelectIncrementalUpdatesCommand = New SqlCommand()
' The extra CreationDate <= last test keeps rows created inside the window out of this set. A row
' created at 10:30 and edited at 10:45, in the window 10:00 to 11:00, is sent once as an insert
' and not again as an update.
Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityDetailDataId], [OpportunityDetailFieldId], [OpportunityId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.OpportunityDetailData WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text

' Add SelectIncrementalUpdatesCommand Parameters
Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

End Sub
#End Region

#Region "InitializeAdapterProperties method"
' ---------------------------------------------------------
' InitializeAdapterProperties method
'
' Sets the name of the table this SyncAdapter works on
' ---------------------------------------------------------
   <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
   Private Sub InitializeAdapterProperties()
' This name ties the adapter to the matching client table, so it must match the table name used on
' that side.
Me.TableName = "OpportunityDetailData"
End Sub
#End Region
End Class
