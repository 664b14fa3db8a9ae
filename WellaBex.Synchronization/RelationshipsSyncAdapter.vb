' Does for dbo.Relationships, whose rows link a from object and a to object with a relationship
' type ID on each side, what the RelationshipTypes adapter does for its table: it fills every
' command slot of the inherited SyncAdapter with SQL and names the table. Incremental reads take
' inserts by CreationDate, updates by LastEditDate and deletes from dbo.Relationships_Tombstone by
' DeletionDate, all inside the window from the last received anchor to the new one. Uploaded
' updates and deletes succeed only when forced or when the server row is not newer than the
' client's last download, and every write returns @sync_row_count for conflict detection.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

'''<summary>
'''Provides properties and methods to synchronize data for the table 'dbo.Relationships'.
'''</summary>
Public Class RelationshipsSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' The commands are created first and the table name second; the constructor is the only place
    ''' either is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlClient.SqlCommand
        ' Inserts the link exactly as the client sent it, including both object IDs, both
        ' relationship type IDs and the client's dates.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Relationships ([ID], [FromObjectID], [FromRelTypeID], [ToObjectI"& _
            "D], [ToRelTypeID], [LastEditDate], [CreationDate], [Note]) VALUES (@ID, @FromObj"& _
            "ectID, @FromRelTypeID, @ToObjectID, @ToRelTypeID, @LastEditDate, @CreationDate, "& _
            "@Note) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FromObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FromRelTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ToObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ToRelTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        ' Output that the runtime checks after the insert; 0 affected rows is reported as a failed
        ' apply instead of success.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)
        Me.DeleteCommand = New SqlClient.SqlCommand
        ' Guard example: last received anchor 09:30 and server LastEditDate 09:15 means the row is
        ' removed and @sync_row_count is 1; a server LastEditDate of 09:45 leaves the row, the
        ' count is 0 and the runtime raises a conflict unless it retries with @sync_force_write =
        ' 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Relationships WHERE ([ID] = @ID) AND (@sync_force_write = 1 OR ("& _
            "[LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)
        Me.UpdateCommand = New SqlClient.SqlCommand
        ' All four link columns and both dates are overwritten together, so a partial client
        ' change still replaces the whole row; the anchor guard in the WHERE clause protects
        ' server edits made after the client's last download.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Relationships SET [FromObjectID] = @FromObjectID, [FromRelTypeID] = @F"& _
            "romRelTypeID, [ToObjectID] = @ToObjectID, [ToRelTypeID] = @ToRelTypeID, [LastEdi"& _
            "tDate] = @LastEditDate, [CreationDate] = @CreationDate, [Note] = @Note WHERE (["& _
            "ID] = @ID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received"& _
            "_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FromObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FromRelTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ToObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ToRelTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        ' Although @ID is added after the SET values, SqlClient matches parameters by name, so
        ' reordering these additions changes nothing.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)
        ' During conflict resolution this reveals whether the target row was deleted on the
        ' server, returning its key and DeletionDate from the tombstone table.
        Me.SelectConflictDeletedRowsCommand = New SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.Relationships_Tombstone WHERE ([ID] = @ID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New SqlClient.SqlCommand
        ' Reads the server's current copy of one link by key so a conflicting update or delete can
        ' be compared with it.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [FromObjectID], [FromRelTypeID], [ToObjectID], [ToRelTypeID], [LastEd"& _
            "itDate], [CreationDate], [Note] FROM dbo.Relationships WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New SqlClient.SqlCommand
        ' The window is exclusive at the last anchor and inclusive at the new one, so consecutive
        ' syncs neither repeat nor skip a row. Example: windows (08:00, 09:00] then (09:00,
        ' 10:00]; a link created at 09:00 is sent only in the first.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [FromObjectID], [FromRelTypeID], [ToObjectID], [ToRelTypeID], [LastEd"& _
            "itDate], [CreationDate], [Note] FROM dbo.Relationships WHERE ([CreationDate] > @"& _
            "sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlClient.SqlCommand
        ' Returns nothing while @sync_initialized is 0, since a client on its first sync has no
        ' links to delete; afterwards it lists tombstoned keys whose DeletionDate falls inside the
        ' window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.Relationships_Tombstone WHERE (@sync_initial"& _
            "ized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @"& _
            "sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlClient.SqlCommand
        ' A row created after the last anchor is excluded here and reaches the client only as an
        ' insert. Example with last 08:00 and new 09:00: created 07:00 and edited 08:30 is an
        ' update; created 08:10 and edited 08:30 is only an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [FromObjectID], [FromRelTypeID], [ToObjectID], [ToRelTypeID], [LastEd"& _
            "itDate], [CreationDate], [Note] FROM dbo.Relationships WHERE ([LastEditDate] > @"& _
            "sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [C"& _
            "reationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Must equal the sync table name in the synchronization configuration, because the server
        ' provider finds this adapter by that name.
        Me.TableName = "Relationships"
    End Sub
End Class
