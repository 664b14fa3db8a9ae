' Moves rows of dbo.ObjectFeatures between the server and its clients through the Sync Framework,
' using the LastEditDate and CreationDate columns as change markers and
' dbo.ObjectFeatures_Tombstone as the record of deletions. The constructor builds all of the
' adapter's commands and then sets the table name. After that, the framework fills the parameters
' by name from session values such as @sync_last_received_anchor and from the columns of each row.
' Downloads run the three incremental selects for inserts, updates and deletes. Uploads run the
' insert, update and delete commands, and when a write reports zero rows, the two conflict selects
' fetch the server's side.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Holds no state of its own; everything it does lives in the inherited command properties and
''' TableName, so one instance describes one table.
''' </summary>
Public Class ObjectFeaturesSyncAdapter
    Inherits SyncAdapter

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        ' Both setup steps must run before the framework uses the adapter; neither reads what the
        ' other sets, so their relative order does not matter.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region " Internal Implementation "

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this setup code instead of stopping inside
    ''' it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Writes a client-uploaded row as-is, with no anchor test, so @sync_row_count is 1 when it
        ' succeeds. The SET must come directly after the INSERT, because any statement in between
        ' would reset @@rowcount.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ObjectFeatures ([ObjectFeatureID], [ObjectID], [ObjectParamID], " & _
            "[FeatureID], [FeatureParamID], [LastEditDate], [CreationDate]) VALUES (@ObjectFea" & _
            "tureID, @ObjectID, @ObjectParamID, @FeatureID, @FeatureParamID, @LastEditDate, @" & _
            "CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' SqlClient binds parameters by name, so each name must match a column of the uploaded
        ' row; for example, @ObjectFeatureID takes that row's ObjectFeatureID value.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectFeatureID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectParamID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FeatureID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FeatureParamID", System.Data.SqlDbType.UniqueIdentifier))
        ' The dates are stored exactly as the client sent them, so the client's timestamps decide
        ' which later download window the row falls into.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramobjectfeatures_insert_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectfeatures_insert_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ' The Output direction lets the framework read the affected-row count after execution; a
        ' value of 0 tells it the change was not applied.
        paramobjectfeatures_insert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramobjectfeatures_insert_sync_row_count)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Deletes only when the server row has not been edited since the client's last download,
        ' or when forced. Example: anchor 10:00 and a server edit at 10:03 means no row matches,
        ' @sync_row_count is 0, and the delete is treated as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ObjectFeatures WHERE ([ObjectFeatureID] = @ObjectFeatureID) AND " & _
            "(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sy" & _
            "nc_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectFeatureID", System.Data.SqlDbType.UniqueIdentifier))
        ' When this bit is 1, the anchor test is skipped, so the client's change is applied
        ' whatever the server's LastEditDate is.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectfeatures_delete_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectfeatures_delete_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectfeatures_delete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramobjectfeatures_delete_sync_row_count)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Uses the same guard as the delete: it applies only when the server copy is unchanged
        ' since the anchor, or when forced. A row that no longer exists also yields 0, and the two
        ' conflict selects then tell these cases apart.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ObjectFeatures SET [ObjectID] = @ObjectID, [ObjectParamID] = @ObjectPa" & _
            "ramID, [FeatureID] = @FeatureID, [FeatureParamID] = @FeatureParamID, [LastEditDat" & _
            "e] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([ObjectFeatureID] = @Ob" & _
            "jectFeatureID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_recei" & _
            "ved_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectParamID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FeatureID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FeatureParamID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key parameter comes after the SET values here; its position has no effect because
        ' binding is by name.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectFeatureID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectfeatures_update_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectfeatures_update_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectfeatures_update_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramobjectfeatures_update_sync_row_count)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Looks up the tombstone for a key whose update or delete affected nothing, so the
        ' conflict can be reported as one against a row the server already deleted, with its
        ' DeletionDate.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ObjectFeatureID], [DeletionDate] FROM dbo.ObjectFeatures_Tombstone WHERE " & _
            "([ObjectFeatureID] = @ObjectFeatureID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectFeatureID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the server's current copy of the row, including its LastEditDate, so a conflict
        ' handler can compare it with the client's version.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ObjectFeatureID], [ObjectID], [ObjectParamID], [FeatureID], [FeatureParamI" & _
            "D], [LastEditDate], [CreationDate] FROM dbo.ObjectFeatures WHERE ([ObjectFeature" & _
            "ID] = @ObjectFeatureID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectFeatureID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' The window is open at the old anchor and closed at the new one. With last = 10:00 and
        ' new = 10:05, a row created at 10:00 is skipped because the previous sync sent it, while
        ' one created at 10:05 is included, so consecutive syncs neither overlap nor leave gaps.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ObjectFeatureID], [ObjectID], [ObjectParamID], [FeatureID], [FeatureParamI" & _
            "D], [LastEditDate], [CreationDate] FROM dbo.ObjectFeatures WHERE ([CreationDate]" & _
            " > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        ' The framework supplies both anchors for each session; the DateTime type matches the
        ' columns they are compared with.
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' @sync_initialized = 1 makes this return nothing on a client's first sync, when the
        ' client holds no rows to remove. On later syncs it returns the tombstones whose
        ' DeletionDate falls in the same half-open window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ObjectFeatureID], [DeletionDate] FROM dbo.ObjectFeatures_Tombstone WHERE " & _
            "(@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Del" & _
            "etionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' CreationDate <= last anchor keeps out rows created inside the window. Example: with last
        ' 10:00 and new 10:05, a row created at 10:02 and edited at 10:04 travels only as an
        ' insert, while one created at 09:00 and edited at 10:03 comes back here as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ObjectFeatureID], [ObjectID], [ObjectParamID], [FeatureID], [FeatureParamI" & _
            "D], [LastEditDate], [CreationDate] FROM dbo.ObjectFeatures WHERE ([LastEditDate]" & _
            " > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AN" & _
            "D [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The framework matches adapters to synchronized tables by this string, so it must equal
        ' the table name the rest of the synchronization uses for this data.
        Me.TableName = "ObjectFeatures"
    End Sub
#End Region

End Class
