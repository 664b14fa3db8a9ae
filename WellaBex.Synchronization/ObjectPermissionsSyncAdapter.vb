' Moves rows of dbo.ObjectPermissions between the server and its clients through the Sync
' Framework, keyed by the ID column, with deletions read from dbo.ObjectPermissions_Tombstone. The
' constructor builds the commands first and then sets the table name. The framework fills every
' parameter by name, either from the columns of the row being sent or from session values such as
' the last and new received anchors. Incremental selects feed downloads, while the insert, update
' and delete commands apply uploads. A zero @sync_row_count from the update or delete leads the
' framework to the two conflict selects for this key.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Keeps no fields; its behaviour is entirely the configured commands on the inherited SyncAdapter
''' properties.
''' </summary>
Public Class ObjectPermissionsSyncAdapter
    Inherits SyncAdapter

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        ' Commands are created here once per instance and reused for every row the framework
        ' processes through this adapter.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region " Internal Implementation "

    ''' <summary>
    ''' DebuggerNonUserCode lets the debugger step over this generated-style setup.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Inserts the uploaded row without any anchor condition, so success gives a count of 1.
        ' @@rowcount is read in the very next statement, because any statement in between would
        ' overwrite it.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ObjectPermissions ([ID], [ObjectID], [PermissionID], [ArgumentID]" & _
            ", [Enabled], [UserID], [LastEditDate], [CreationDate]) VALUES (@ID, @ObjectID, @" & _
            "PermissionID, @ArgumentID, @Enabled, @UserID, @LastEditDate, @CreationDate) SET " & _
            "@sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PermissionID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ArgumentID", System.Data.SqlDbType.UniqueIdentifier))
        ' TinyInt maps to a .NET Byte, so Enabled values must lie in the range 0 to 255.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.TinyInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserID", System.Data.SqlDbType.UniqueIdentifier))
        ' The client's own LastEditDate and CreationDate are written unchanged and later decide
        ' which download window picks the row up.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramobjectpermissions_insert_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectpermissions_insert_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ' Output direction is needed so the framework can read back the row count after the
        ' command runs.
        paramobjectpermissions_insert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramobjectpermissions_insert_sync_row_count)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete goes through only if the server row's LastEditDate is no later than the
        ' client's last received anchor, or if @sync_force_write is 1. For example, with anchor
        ' 10:00 and a server edit at 10:01, zero rows are deleted and the framework sees a
        ' conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ObjectPermissions WHERE ([ID] = @ID) AND (@sync_force_write = 1 " & _
            "OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowco" & _
            "unt"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectpermissions_delete_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectpermissions_delete_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectpermissions_delete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramobjectpermissions_delete_sync_row_count)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Overwrites every non-key column under the same guard as the delete. When the row is
        ' missing or was edited on the server after the anchor, the count is 0 and conflict
        ' handling follows.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ObjectPermissions SET [ObjectID] = @ObjectID, [PermissionID] = @Permi" & _
            "ssionID, [ArgumentID] = @ArgumentID, [Enabled] = @Enabled, [UserID] = @UserID, [" & _
            "LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([ID] = @ID)" & _
            " AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) S" & _
            "ET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PermissionID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ArgumentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.TinyInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' @ID is listed after the SET values, which has no effect because SqlClient matches
        ' parameters by name.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' Passing 1 here lets the client's version win and bypasses the LastEditDate test.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectpermissions_update_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectpermissions_update_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectpermissions_update_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramobjectpermissions_update_sync_row_count)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Checks whether the server deleted this key, so a failed update can be reported as
        ' conflicting with a deletion; DeletionDate comes back with the key.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.ObjectPermissions_Tombstone WHERE ([ID] = @I" & _
            "D)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Fetches the current server row for the key, giving the conflict handler the server's
        ' values and LastEditDate.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [ObjectID], [PermissionID], [ArgumentID], [Enabled], [UserID], [Last" & _
            "EditDate], [CreationDate] FROM dbo.ObjectPermissions WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Rows created after the last anchor and up to and including the new one are sent as
        ' inserts. With last = 10:00 and new = 10:05, creation at 10:00 is excluded because the
        ' previous sync sent it, while creation at 10:05 is included.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [ObjectID], [PermissionID], [ArgumentID], [Enabled], [UserID], [Last" & _
            "EditDate], [CreationDate] FROM dbo.ObjectPermissions WHERE ([CreationDate] > @syn" & _
            "c_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Returns no deletions until the client is initialized, because a fresh client has nothing
        ' to remove. After that it uses the same open/closed window on DeletionDate.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.ObjectPermissions_Tombstone WHERE (@sync_ini" & _
            "tialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] " & _
            "<= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Requiring CreationDate <= last anchor keeps newly created rows out of the updates. A row
        ' created at 10:02 and edited at 10:04, in a 10:00 to 10:05 window, goes only through the
        ' inserts select, so it is never sent twice.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [ObjectID], [PermissionID], [ArgumentID], [Enabled], [UserID], [Last" & _
            "EditDate], [CreationDate] FROM dbo.ObjectPermissions WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [Creati" & _
            "onDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        ' These anchors are bound by name, so they must keep exactly these names for the framework
        ' to fill them.
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' This must match the synchronized table's name, since the framework uses it to pick this
        ' adapter for that table.
        Me.TableName = "ObjectPermissions"
    End Sub
#End Region

End Class
