' Gives the Sync Framework a server adapter for the OpportunityNotes table, with every command
' created in the constructor and left without a connection. Outgoing changes are found by
' comparing CreationDate, LastEditDate and the tombstone table's DeletionDate against the last and
' new anchors. Incoming notes pass through the insert, update and delete commands, and each one
' returns its affected count in @sync_row_count. A zero count on update or delete leads to the two
' single-key selects, which read the current server note or its tombstone.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

Public Class OpportunityNotesSyncAdapter
Inherits SyncAdapter

#Region "SyncAdapter Constructors"
' ---------------------------------------------------------
' Constructors
' ---------------------------------------------------------
Public Sub New()
      ' Runs once per adapter instance. The commands built here carry only text and parameter
      ' definitions; values are assigned at sync time.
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
' Unlike update and delete, the insert has no anchor test. The SET after it copies the statement's
' @@rowcount into the output parameter.
Me.InsertCommand.CommandText = "INSERT INTO dbo.OpportunityNotes ([OpportunityNoteId], [OpportunityId], [OwnerId], [Date], [LastEditDate], [CreationDate], [Note], [KeyId]) VALUES (@OpportunityNoteId, @OpportunityId, @OwnerId, @Date, @LastEditDate, @CreationDate, @Note, @KeyId) SET @sync_row_count = @@rowcount"
Me.InsertCommand.CommandType = CommandType.Text

' Add Insert parameters
Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityNoteId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
Me.InsertCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
Me.InsertCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
Me.InsertCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))

' Add Output Param
Dim param As SqlParameter
' This is a separate output parameter object from the ones on the delete and update commands,
' because one SqlParameter cannot sit in two collections.
Dim paramsyncrowcount As New SqlParameter("@sync_row_count", SqlDbType.Int)
paramsyncrowcount.Direction = ParameterDirection.Output
Me.InsertCommand.Parameters.Add(paramsyncrowcount)


' Create Delete Command
Me.DeleteCommand = New SqlCommand()
' A note is removed only if its LastEditDate is at or before the last received anchor, or if the
' write is forced. For example, with an anchor of 09:00, an edit at 09:00 still deletes (<=), but
' an edit at 09:01 leaves the note in place and reports 0.
Me.DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityNotes WHERE ([OpportunityNoteId] = @OpportunityNoteId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
Me.DeleteCommand.CommandType = CommandType.Text

' Add Delete Parameters
Me.DeleteCommand.Parameters.Add(New SqlParameter("@OpportunityNoteId", SqlDbType.UniqueIdentifier))
Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

' Add delete output param
param = New SqlParameter("@sync_row_count", SqlDbType.Int)
param.Direction = ParameterDirection.Output
Me.DeleteCommand.Parameters.Add(param)


' Create Update Command
Me.UpdateCommand = New SqlCommand()
' This WHERE clause guards the update exactly as the delete's does. OpportunityNoteId serves only
' as the key and is not in the SET list, so a note's identity never changes.
Me.UpdateCommand.CommandText = "UPDATE dbo.OpportunityNotes SET [OpportunityId] = @OpportunityId, [OwnerId] = @OwnerId, [Date] = @Date, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Note] = @Note, [KeyId] = @KeyId WHERE ([OpportunityNoteId] = @OpportunityNoteId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
Me.UpdateCommand.CommandType = CommandType.Text

' Add Update Parameters
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
' Parameters are matched by name, so placing the key between @Note and @KeyId has no effect on
' binding.
Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityNoteId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

' Add Update output param
Dim updatesyncrowcount As New SqlParameter("@sync_row_count", SqlDbType.Int)
updatesyncrowcount.Direction = ParameterDirection.Output
Me.UpdateCommand.Parameters.Add(updatesyncrowcount)


' Create SelectConflictDeletedRowsCommand Command
Me.SelectConflictDeletedRowsCommand = New SqlCommand()
' Reads the tombstone for one note key. A match tells the caller the server already deleted that
' note.
Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityNoteId], [DeletionDate] FROM dbo.OpportunityNotes_Tombstone WHERE ([OpportunityNoteId] = @OpportunityNoteId)"
Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text

' Add SelectConflictDeletedRowsCommand Parameters
Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityNoteId", SqlDbType.UniqueIdentifier))

' Create SelectConflictUpdatedRowsCommand Command
Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
' Reads the full server copy of one note, matching the column list of the incremental selects.
Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityNoteId], [OpportunityId], [OwnerId], [Date], [LastEditDate], [CreationDate], [Note], [KeyId] FROM dbo.OpportunityNotes WHERE ([OpportunityNoteId] = @OpportunityNoteId)"
Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text

' Add SelectConflictUpdatedRowsCommand Parameters
Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityNoteId", SqlDbType.UniqueIdentifier))

' Create SelectIncrementalInsertsCommand Command
Me.SelectIncrementalInsertsCommand = New SqlCommand()
' Selects notes created after the last anchor, up to and including the new one. That new anchor
' becomes the exclusive lower bound of the next sync, so no note is sent twice or skipped between
' windows.
Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityNoteId], [OpportunityId], [OwnerId], [Date], [LastEditDate], [CreationDate], [Note], [KeyId] FROM dbo.OpportunityNotes WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text

' Add SelectIncrementalInsertsCommand Parameters
Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

' Create SelectIncrementalDeletesCommand Command
Me.SelectIncrementalDeletesCommand = New SqlCommand()
' Returns nothing while @sync_initialized is 0. Once it is 1, tombstones whose DeletionDate falls
' in (last, new] are reported as deletes.
Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityNoteId], [DeletionDate] FROM dbo.OpportunityNotes_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text

' Add SelectIncrementalDeletesCommand Parameters
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

' Create SelectIncrementalUpdatesCommand Command
Me.SelectIncrementalUpdatesCommand = New SqlCommand()
' With last = 08:00 and new = 09:00, a note created at 07:00 and edited at 08:30 is sent here as
' an update. A note created at 08:10 and edited at 08:30 fails CreationDate <= last, so it goes
' out only as an insert.
Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityNoteId], [OpportunityId], [OwnerId], [Date], [LastEditDate], [CreationDate], [Note], [KeyId] FROM dbo.OpportunityNotes WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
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
Me.TableName = "OpportunityNotes"
End Sub
#End Region
End Class
