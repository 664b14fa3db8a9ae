' Builds a Sync Framework server SyncAdapter for dbo.AccountOptionFields, holding the SQL the
' server provider runs to send changes to a client and to apply changes a client uploads.
' Downloads choose rows by time window: CreationDate for inserts, LastEditDate for updates, and
' DeletionDate in dbo.AccountOptionFields_Tombstone for deletes, each after the last received
' anchor and at or before the new one. Uploaded updates and deletes skip a row edited on the
' server after the last anchor unless a forced write is asked for. Each of the three writes
' reports its affected count in @sync_row_count.
Imports Microsoft.Synchronization.Data.Server

Public Class AccountOptionFieldsSyncAdapter
    Inherits SyncAdapter

#Region "Constructor"
    ''' <summary>
    ''' Both the commands and the table name are set here, so an instance is ready to hand to a
    ''' server provider as soon as it is constructed; nothing else in the class assigns them.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region "InitializeCommands"
    ''' <summary>
    ''' The attribute makes the debugger step over this method; it only builds command objects and
    ''' runs no SQL itself.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        ' -------------- InsertCommand --------------
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' Writes every column from the uploaded row, so the server keeps the client's own
        ' LastEditDate and CreationDate. @sync_row_count takes @@rowcount, which is 1 when the
        ' insert succeeds; the provider reads this output to decide whether the change was
        ' applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountOptionFields ([AccountOptionFieldId], [Name], [DataType" &
    "], [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [LastEdit" &
    "Date], [CreationDate]) VALUES (@AccountOptionFieldId, @Name, @DataType, @DataFo" &
    "rmat, @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @Creation" &
    "Date) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' Output direction is what lets the value assigned by SET @sync_row_count in the SQL text
        ' come back to the caller after execution.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)

        ' -------------- DeleteCommand --------------
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' Deletes only when @sync_force_write is 1 or the server copy has not been edited since
        ' the client's last download. Example: with a last received anchor of 10:00 and a server
        ' LastEditDate of 10:05, no row is deleted, @sync_row_count is 0, and the delete counts as
        ' not applied, which leads to the conflict selects below. A key that is not present also
        ' gives 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountOptionFields WHERE ([AccountOptionFieldId] = @AccountOpti" &
    "onFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received" &
    "_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))
        ' A value of 1 bypasses the LastEditDate test, so a retried write lands even when the
        ' server row changed after the anchor.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

        ' -------------- UpdateCommand --------------
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Uses the same guard as the delete. With a last anchor of 10:00, a server row last edited
        ' at 09:30 is overwritten, while one edited at 10:05 stays as it is and returns 0 unless
        ' forced. All columns but the key are replaced, and LastEditDate takes the client's value.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountOptionFields SET [Name] = @Name, [DataType] = @DataType, [Data" &
    "Format] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] = @Desc" &
    "ription, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate," &
    " [CreationDate] = @CreationDate WHERE ([AccountOptionFieldId] = @AccountOptionFi" &
    "eldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anch" &
    "or)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key is added after the SET values; SqlClient binds by name, so its place in the
        ' collection does not change the statement.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

        ' -------------- SelectConflictDeletedRowsCommand --------------
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Reads the tombstone for one key so the provider can tell whether a row it failed to
        ' write was deleted on the server. An empty result means no deletion is recorded.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountOptionFieldId], [DeletionDate] FROM dbo.AccountOptionFields_Tombst" &
    "one WHERE ([AccountOptionFieldId] = @AccountOptionFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectConflictUpdatedRowsCommand --------------
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Returns the current server copy of the row by key, so a conflict can carry the server's
        ' values beside the client's.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]" &
    ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Acc" &
    "ountOptionFields WHERE ([AccountOptionFieldId] = @AccountOptionFieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectIncrementalInsertsCommand --------------
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' The window is open at the last anchor and closed at the new one. Example: anchors 10:00
        ' and 11:00 pick rows created after 10:00 up to 11:00. A row created exactly at 11:00 is
        ' sent now and never again, because the next window starts after 11:00.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]" &
    ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Acc" &
    "ountOptionFields WHERE ([CreationDate] > @sync_last_received_anchor AND [Creati" &
    "onDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalDeletesCommand --------------
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' @sync_initialized = 1 makes the whole WHERE false on a client's first sync, when it has
        ' no rows to remove. Later syncs get tombstones whose DeletionDate falls in the same
        ' window as the inserts.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountOptionFieldId], [DeletionDate] FROM dbo.AccountOptionFields_Tombst" &
    "one WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor" &
    " AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalUpdatesCommand --------------
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' CreationDate <= last anchor keeps rows created inside this window out of the update set,
        ' because the insert query already sends them. Example: with anchors 10:00 and 11:00, a
        ' row created 10:30 and edited 10:45 is sent only as an insert, and one created 09:00 and
        ' edited 10:45 is sent only as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]" &
    ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Acc" &
    "ountOptionFields WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEdi" &
    "tDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_a" &
    "nchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
#End Region

#Region "InitializeAdapterProperties"
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        ' The provider matches this adapter to its sync table by this name.
        Me.TableName = "AccountOptionFields"
    End Sub
#End Region
End Class
