' Defines three SyncAdapter subclasses that tell the Sync Services server provider how to read and
' write the ContactTabs, OpportunityTabs and AccountTabsData tables using date-based anchors. Each
' constructor first builds the parameterized SQL commands and then sets TableName, which pairs the
' adapter with the client sync table of the same name. The incremental selects pick rows inside
' the window between the last and new received anchors. Inserts are found by CreationDate, updates
' by LastEditDate, and deletes by DeletionDate in a separate _Tombstone table. The write commands
' report @sync_row_count so the provider can detect a refused write as a conflict. The two
' conflict selects then fetch the current server row or its tombstone.
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient

''' <summary>
''' Adapter for dbo.ContactTabs, keyed by the TabId uniqueidentifier. Deletions reach clients only
''' through rows in dbo.ContactTabs_Tombstone that carry the TabId and a DeletionDate.
''' </summary>
Public Class ContactTabsSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' All commands are built before the adapter is handed to a provider. The two calls may run in
    ''' either order, because neither reads what the other sets.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this command setup.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub InitializeCommands()
        ' Applies an insert coming from a client. The trailing SET copies @@rowcount into the
        ' @sync_row_count output parameter. The provider reads that parameter after execution, and
        ' 0 means the row was not applied.
        Me.InsertCommand = New SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactTabs ([TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1]) VALUES (@TabId, @Name, @Column2, @Column3, @LastEditDate, @CreationDate, @Column1) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        ' Each parameter is named after the column it carries. SqlClient binds text-command
        ' parameters by name, so their order in the collection does not matter.
        Me.InsertCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column2", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column3", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column1", SqlDbType.NVarChar))
        Dim deleteRowCountParameter As SqlParameter
        ' The Output direction is what lets the value assigned inside the SQL batch be read back
        ' from the parameter after execution.
        Dim insertRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        insertRowCountParameter.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(insertRowCountParameter)
        Me.DeleteCommand = New SqlCommand()
        ' Deletes only if the server row has not changed since the client last downloaded, or if
        ' @sync_force_write = 1. Example: the last anchor is 10:00 and the server row was edited
        ' at 10:30. The WHERE clause fails, @sync_row_count is 0, and the provider treats this as
        ' a conflict. A resolution that retries with force write set to 1 then removes the row.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactTabs WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        ' Bit flag set by the provider; 1 bypasses the LastEditDate check so a conflict resolution
        ' can overwrite the server row.
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        deleteRowCountParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        deleteRowCountParameter.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(deleteRowCountParameter)
        Me.UpdateCommand = New SqlCommand()
        ' Uses the same freshness guard as the delete. The client's values replace every non-key
        ' column, CreationDate included, and later incremental windows are judged by these
        ' incoming dates. Example: with the anchor at 10:00, a server LastEditDate of 09:45 lets
        ' the update through (row count 1), while 10:15 blocks it (row count 0, conflict).
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactTabs SET [Name] = @Name, [Column2] = @Column2, [Column3] = @Column3, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Column1] = @Column1 WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column2", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column3", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column1", SqlDbType.NVarChar))
        ' The key parameter comes after the SET values only because it appears in the WHERE
        ' clause. Binding is by name, so this position carries no meaning.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim updateRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        updateRowCountParameter.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(updateRowCountParameter)
        ' Consulted after a write affects 0 rows. A tombstone with the same TabId shows that the
        ' server deleted the row the client tried to change.
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.ContactTabs_Tombstone WHERE ([TabId] = @TabId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        ' Returns the current server row for the same key, so the provider can show both versions
        ' when it classifies and resolves a conflict.
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.ContactTabs WHERE ([TabId] = @TabId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        ' The window is half-open, (last, new], so a row is sent only in the sync whose window
        ' holds its CreationDate. Example: with last 10:00 and new 11:00, a CreationDate of
        ' exactly 10:00 is excluded because the previous window already sent it, while 11:00 is
        ' included.
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.ContactTabs WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        ' On a client's first sync, @sync_initialized is 0 and the query returns nothing, since
        ' that client has no earlier rows to remove. Later syncs return tombstones dated inside
        ' the same half-open window as inserts.
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.ContactTabs_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        ' The condition CreationDate <= last anchor keeps rows created inside the window out of
        ' this result, so no row arrives as both an insert and an update. Example, window (10:00,
        ' 11:00]: a row created at 10:30 and edited at 10:45 comes only through the insert select,
        ' while a row created at 09:00 and edited at 10:30 comes here.
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.ContactTabs WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub InitializeAdapterProperties()
        ' Must equal the TableName of the client SyncTable served by this adapter, or the provider
        ' cannot pair them.
        Me.TableName = "ContactTabs"
    End Sub

End Class
''' <summary>
''' Adapter for dbo.OpportunityTabs and dbo.OpportunityTabs_Tombstone, with the same command shapes
''' and key as ContactTabsSyncAdapter. A schema change to either table must be matched in every
''' command here that lists columns.
''' </summary>
Public Class OpportunityTabsSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' Builds the commands first and then sets the table name, like the other adapters.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCode()>
    Private Sub InitializeCommands()
        ' The output row count is added last, after the column parameters. The insert has no
        ' anchor guard, so it runs unconditionally.
        Me.InsertCommand = New SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.OpportunityTabs ([TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1]) VALUES (@TabId, @Name, @Column2, @Column3, @LastEditDate, @CreationDate, @Column1) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column2", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column3", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Column1", SqlDbType.NVarChar))
        Dim deleteRowCountParameter As SqlParameter
        Dim insertRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        insertRowCountParameter.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(insertRowCountParameter)
        Me.DeleteCommand = New SqlCommand()
        ' Keyed on TabId. A row edited on the server after the client's last received anchor is
        ' kept, and the client's delete is reported as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityTabs WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        deleteRowCountParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        deleteRowCountParameter.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(deleteRowCountParameter)
        Me.UpdateCommand = New SqlCommand()
        ' Overwrites Name, the three ColumnN values and both dates whenever the server row is no
        ' newer than the client's last anchor or force write is set.
        Me.UpdateCommand.CommandText = "UPDATE dbo.OpportunityTabs SET [Name] = @Name, [Column2] = @Column2, [Column3] = @Column3, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Column1] = @Column1 WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column2", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column3", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Column1", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim updateRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        updateRowCountParameter.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(updateRowCountParameter)
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Finds a server-side deletion that collides with a client update to the same TabId.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.OpportunityTabs_Tombstone WHERE ([TabId] = @TabId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.OpportunityTabs WHERE ([TabId] = @TabId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' The insert window compares CreationDate against both anchors, so CreationDate must be
        ' set when a server row is created, or the row is never sent as an insert.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.OpportunityTabs WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' Returns nothing while @sync_initialized is 0. A client's first download therefore
        ' contains no deletes for this table.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.OpportunityTabs_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' Only rows created at or before the last anchor qualify here. Newer rows reach clients
        ' through the insert select instead.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TabId], [Name], [Column2], [Column3], [LastEditDate], [CreationDate], [Column1] FROM dbo.OpportunityTabs WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub InitializeAdapterProperties()
        ' Pairs this adapter with the client table named OpportunityTabs.
        Me.TableName = "OpportunityTabs"
    End Sub

End Class
''' <summary>
''' Adapter for dbo.AccountTabsData, keyed by TabDataId rather than TabId. Here TabId and ObjectId
''' are ordinary uniqueidentifier columns, so an update may move a row to another TabId or ObjectId.
''' </summary>
Public Class AccountTabsDataSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCode()>
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand()
        ' Inserts all eight columns, including the two foreign-looking ids, and reports the
        ' affected count through @sync_row_count.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountTabsData ([TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [CreationDate], [Data1]) VALUES (@TabDataId, @TabId, @ObjectId, @Data2, @Data3, @LastEditDate, @CreationDate, @Data1) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@TabDataId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ObjectId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data2", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data3", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data1", SqlDbType.NVarChar))
        Dim deleteRowCountParameter As SqlParameter
        Dim insertRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        insertRowCountParameter.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(insertRowCountParameter)
        Me.DeleteCommand = New SqlCommand()
        ' The conflict guard works as for the tab tables, but the match is on TabDataId. Example:
        ' with the anchor at 10:00 and a server LastEditDate of 10:00, the condition <= still
        ' holds, so the row is deleted.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountTabsData WHERE ([TabDataId] = @TabDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@TabDataId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        deleteRowCountParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        deleteRowCountParameter.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(deleteRowCountParameter)
        Me.UpdateCommand = New SqlCommand()
        ' TabId and ObjectId are in the SET list, unlike in the tab adapters where TabId is only
        ' the key. Only TabDataId identifies the row being changed.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountTabsData SET [TabId] = @TabId, [ObjectId] = @ObjectId, [Data2] = @Data2, [Data3] = @Data3, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Data1] = @Data1 WHERE ([TabDataId] = @TabDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@TabId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ObjectId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data2", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data3", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data1", SqlDbType.NVarChar))
        ' Listed after the data parameters because it is used only in the WHERE clause. Its
        ' position does not affect binding.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@TabDataId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim updateRowCountParameter As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        updateRowCountParameter.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(updateRowCountParameter)
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Looks up the tombstone by TabDataId, so dbo.AccountTabsData_Tombstone must record that
        ' key and not TabId.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TabDataId], [DeletionDate] FROM dbo.AccountTabsData_Tombstone WHERE ([TabDataId] = @TabDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@TabDataId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the full current server row, with the same column list as the incremental
        ' selects, for conflict resolution.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [CreationDate], [Data1] FROM dbo.AccountTabsData WHERE ([TabDataId] = @TabDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@TabDataId", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' Uses the same half-open CreationDate window. Each TabDataId row created between the two
        ' anchors is sent once as an insert.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [CreationDate], [Data1] FROM dbo.AccountTabsData WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' Deletes become visible only after the client has completed an initial sync and only
        ' within the current anchor window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TabDataId], [DeletionDate] FROM dbo.AccountTabsData_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' Both date conditions must hold. Example, window (10:00, 11:00]: a row created at 08:00
        ' with LastEditDate 11:00 is sent as an update, while one with LastEditDate 11:05 waits
        ' for the next window.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [CreationDate], [Data1] FROM dbo.AccountTabsData WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub InitializeAdapterProperties()
        ' Pairs this adapter with the client table named AccountTabsData.
        Me.TableName = "AccountTabsData"
    End Sub

End Class
