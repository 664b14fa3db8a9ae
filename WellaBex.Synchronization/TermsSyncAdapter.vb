' Configures a Sync Framework server adapter for dbo.Terms, supplying SQL that downloads rows
' created, edited or deleted between two date anchors and applies client inserts, updates and
' deletes. The constructor builds every command before setting TableName, which ties the adapter
' to the Terms sync table. Change tracking rests on the CreationDate and LastEditDate columns plus
' a dbo.Terms_Tombstone table holding DeletionDate for removed rows. Each apply command reports
' affected rows through @sync_row_count, which the framework reads to tell success from conflict.
Option Strict Off
Option Explicit On

Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient

''' <summary>
''' Holds no state beyond the base adapter's command and table properties; all behaviour lives in
''' the SQL text and its parameter lists.
''' </summary>
Public Class TermsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region " Adapter Configuration "

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Must match the table name the sync agent configures, or this adapter's commands are
        ' never used for that table.
        Me.TableName = "Terms"
    End Sub

#End Region

#Region " Command Initialization "

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' 
        ' InsertCommand
        ' 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' The INSERT has no anchor check, so a client row whose TermId already exists fails on the
        ' key rather than returning a zero row count.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Terms ([TermId], [Term], [LastEditDate], [CreationDate]) VALUES (@" & _
            "TermId, @Term, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Term", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim param As System.Data.SqlClient.SqlParameter
        ' Output parameter the framework inspects after execution; one row means applied, zero
        ' means the write was rejected.
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        ' 
        ' DeleteCommand
        ' 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' A server row is deleted only if it was not edited after the client's last download
        ' (LastEditDate at or before the last anchor) unless the framework sets @sync_force_write
        ' to 1 while resolving a conflict; otherwise @@rowcount is 0 and the delete is treated as
        ' a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Terms WHERE ([TermId] = @TermId) AND (@sync_force_write = 1 OR ([" & _
            "LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        ' 
        ' UpdateCommand
        ' 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Uses the same guard as the delete: with last anchor 10:00, a server row edited at 10:03
        ' is left untouched and reports 0 rows, so the client change is raised as a conflict
        ' instead of overwriting it.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Terms SET [Term] = @Term, [LastEditDate] = @LastEditDate, [CreationDat" & _
            "e] = @CreationDate WHERE ([TermId] = @TermId) AND (@sync_force_write = 1 OR ([Las" & _
            "tEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Term", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' SqlClient binds parameters by name, so listing @TermId after the SET columns does not
        ' affect matching.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        ' 
        ' SelectConflictDeletedRowsCommand
        ' 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Looked up during conflict handling to show whether the row the client touched has
        ' already been removed on the server.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TermId], [DeletionDate] FROM dbo.Terms_Tombstone WHERE ([TermId] = @TermI" & _
            "d)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SelectConflictUpdatedRowsCommand
        ' 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Returns the current server copy of a single row so the conflicting server values can be
        ' compared with the client's.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TermId], [Term], [LastEditDate], [CreationDate] FROM dbo.Terms WHERE ([Ter" & _
            "mId] = @TermId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SelectIncrementalInsertsCommand
        ' 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Picks rows created inside the half-open window (last anchor, new anchor]; a row created
        ' exactly at the last anchor was sent in the previous session.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TermId], [Term], [LastEditDate], [CreationDate] FROM dbo.Terms WHERE ([Cre" & _
            "ationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received" & _
            "_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SelectIncrementalDeletesCommand
        ' 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' When @sync_initialized is 0 the WHERE clause is false and no deletes are sent, since a
        ' client that has never synced holds none of these rows.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TermId], [DeletionDate] FROM dbo.Terms_Tombstone WHERE (@sync_initialized" & _
            " = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync" & _
            "_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SelectIncrementalUpdatesCommand
        ' 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' Restricting to rows created at or before the last anchor keeps inserts and updates
        ' disjoint: with anchors 10:00 and 10:05, a row created at 09:00 and edited at 10:02 is an
        ' update, while one created at 10:03 is sent only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TermId], [Term], [LastEditDate], [CreationDate] FROM dbo.Terms WHERE ([Las" & _
            "tEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received" & _
            "_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

#End Region

End Class
