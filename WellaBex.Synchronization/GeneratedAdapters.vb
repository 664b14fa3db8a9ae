Public Class LeadSourcesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Both setup steps run once per instance, and the adapter keeps no other state, so every
    ''' command and parameter it carries comes from these two calls and nothing is shared between
    ''' instances.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' Builds eight commands that cover the full cycle: applying client inserts, updates and
    ''' deletes, reading back the server's version of a row when one of those writes does not apply,
    ''' and selecting server inserts, updates and deletes inside an anchor window. The attribute
    ''' makes the debugger step over this body.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The trailing SET copies @@rowcount into the output parameter in the same batch, and it
        ' has to follow the INSERT directly because each later statement resets @@rowcount. A
        ' count of 1 tells the framework the row was written, and 0 means it was not. Parameters
        ' not starting with sync_ are filled from the client row's column of the same name, so
        ' renaming a column means renaming its parameter too.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.LeadSources ([LeadSourceId], [Name], [Description], [Order], " & _
            "[Enabled], [LastEditDate], [CreationDate]) VALUES (@LeadSourceId, @Name, @Descri" & _
            "ption, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        ' SqlClient binds text-command parameters by name, so the order of these Add calls does
        ' not have to match the column order in the statement.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Dim param As Global.System.Data.SqlClient.SqlParameter
        ' The same local variable is reused for each command's output parameter, but each use is a
        ' New instance, because a SqlParameter already held by one collection cannot be added to
        ' another and sharing one object would throw.
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        ' Output direction lets the framework read the count after execution. Left as Input, the
        ' value set inside the batch would not come back.
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        ' A client delete removes the server row only when @sync_force_write is 1 or the row's
        ' LastEditDate is at or before the client's last received anchor. Example: with an anchor
        ' of 10:00 and a server edit at 10:20, the WHERE matches nothing, @sync_row_count becomes
        ' 0 and the delete is not applied, so the newer server edit stays. If the row was last
        ' edited at 09:50, the delete goes ahead and the count is 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.LeadSources WHERE ([LeadSourceId] = @LeadSourceId) AND (@sync_fo" & _
            "rce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@r" & _
            "owcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        ' @sync_force_write is a bit supplied by the framework. A value of 1 skips the anchor
        ' test, so a retry can overwrite or delete a row that was changed on the server.
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The guard is the same as for the delete: the client's values replace the server row only
        ' if the server copy is unchanged since the client's last anchor, or if a forced write is
        ' requested. Every column is overwritten, CreationDate included, and LastEditDate takes
        ' the client's value rather than the server clock, so later selection windows judge the
        ' row by the time stamp the client sent.
        Me.UpdateCommand.CommandText = "UPDATE dbo.LeadSources SET [Name] = @Name, [Description] = @Description, [Order]" & _
            " = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] " & _
            "= @CreationDate WHERE ([LeadSourceId] = @LeadSourceId) AND (@sync_force_write = " & _
            "1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        ' The key sits after the SET values here. Because binding is by name, this placement has
        ' no effect on which row is matched.
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' When an update or delete affects no rows, this lookup in the tombstone table shows
        ' whether the server row was deleted. A returned row with its DeletionDate marks a
        ' conflict with a server-side delete, and no row means no deletion of that key is recorded
        ' there.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [LeadSourceId], [DeletionDate] FROM dbo.LeadSources_Tombstone WHERE ([Lead" & _
            "SourceId] = @LeadSourceId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Returns the current server copy of one row by key, which gives the framework the server
        ' side of an update conflict. The column list matches the insert and update statements, so
        ' the two versions line up column by column.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [LeadSourceId], [Name], [Description], [Order], [Enabled], [LastEditDate], " & _
            "[CreationDate] FROM dbo.LeadSources WHERE ([LeadSourceId] = @LeadSourceId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' New server rows for a client are those whose CreationDate lies after the last anchor, up
        ' to and including the new one. Example: with a last anchor of 10:00 and a new anchor of
        ' 11:00, rows created at 10:00 are excluded because the previous window already sent them.
        ' Rows created at 11:00 are included, and rows created at 11:00:01 wait for the next sync.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [LeadSourceId], [Name], [Description], [Order], [Enabled], [LastEditDate], " & _
            "[CreationDate] FROM dbo.LeadSources WHERE ([CreationDate] > @sync_last_received_" & _
            "anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' @sync_initialized is 0 on a client's first synchronization, which makes this query
        ' return nothing, since a client that has never received rows has nothing to remove. After
        ' that, tombstones whose DeletionDate falls in the same window used for inserts are sent
        ' as deletes, keyed by LeadSourceId alone.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [LeadSourceId], [DeletionDate] FROM dbo.LeadSources_Tombstone WHERE (@sync" & _
            "_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDa" & _
            "te] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The extra test CreationDate <= last anchor stops a row that was both created and edited
        ' inside the window from being sent twice. Example: in a 10:00 to 11:00 window, a row
        ' created at 10:30 and edited at 10:45 goes out only through the inserts query. A row
        ' created at 09:00 and edited at 10:45 goes out here as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [LeadSourceId], [Name], [Description], [Order], [Enabled], [LastEditDate], " & _
            "[CreationDate] FROM dbo.LeadSources WHERE ([LastEditDate] > @sync_last_received_" & _
            "anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sy" & _
            "nc_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The framework pairs adapters with synchronized tables by this name, so it has to equal
        ' the table name used on the client side.
        Me.TableName = "LeadSources"
    End Sub
End Class
''' <summary>
''' Follows the same command pattern as LeadSourcesSyncAdapter, aimed at dbo.Industries and
''' dbo.Industries_Tombstone with IndustryId as the key. A change to the sync rules has to be
''' repeated in every adapter here, because no code is shared between them.
''' </summary>
Public Class IndustriesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Commands are built before the table name is set. Neither step reads what the other writes,
    ''' so this order carries no dependency.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' Gives this adapter its own eight SqlCommand objects. None of them are shared with the other
    ''' adapters, so changing one adapter's command text leaves the others untouched.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Client inserts carry no anchor check, so a new row is written whatever the server's
        ' state, and @sync_row_count reports whether it landed. An insert that SQL Server rejects
        ' raises an error rather than returning a count of 0.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Industries ([IndustryId], [Name], [Description], [Order], [Enable" & _
            "d], [LastEditDate], [CreationDate]) VALUES (@IndustryId, @Name, @Description, @Or" & _
            "der, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IndustryId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        ' The output parameter variable is declared once and rebuilt for each of the three write
        ' commands below, each of which gets its own Int parameter with Output direction.
        Dim param As Global.System.Data.SqlClient.SqlParameter
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Worked case for the guard, with a client last received anchor of 14:00. A server
        ' LastEditDate of 13:59 matches and gives a count of 1, and 14:00 also matches because the
        ' test is <=. A LastEditDate of 14:01 gives a count of 0 unless @sync_force_write is 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Industries WHERE ([IndustryId] = @IndustryId) AND (@sync_force_w" & _
            "rite = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowco" & _
            "unt"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IndustryId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        ' If the server row was edited after the client's anchor, the UPDATE touches nothing and
        ' the client's values are not written. The framework can then read both versions through
        ' the two conflict queries below and, if it resolves in the client's favour, rerun this
        ' command with @sync_force_write set to 1.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Industries SET [Name] = @Name, [Description] = @Description, [Order] " & _
            "= @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] =" & _
            " @CreationDate WHERE ([IndustryId] = @IndustryId) AND (@sync_force_write = 1 OR " & _
            "([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IndustryId", Global.System.Data.SqlDbType.UniqueIdentifier))
        ' If @sync_force_write arrived as NULL, NULL = 1 would not be true in SQL, and the anchor
        ' test alone would decide.
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The result carries only the key and DeletionDate, so a conflict against a deleted server
        ' row has no other column values to compare.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [IndustryId], [DeletionDate] FROM dbo.Industries_Tombstone WHERE ([Industr" & _
            "yId] = @IndustryId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IndustryId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Reads the row with no anchor filter, so it returns the server copy however recently it
        ' changed, which is the row that blocked the guarded UPDATE or DELETE.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [IndustryId], [Name], [Description], [Order], [Enabled], [LastEditDate], [C" & _
            "reationDate] FROM dbo.Industries WHERE ([IndustryId] = @IndustryId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IndustryId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Example: with a last anchor of 08:00 and a new anchor of 09:00, an Industries row
        ' created at 08:30 is selected here and, because of the CreationDate test in the updates
        ' query, nowhere else in this sync.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [IndustryId], [Name], [Description], [Order], [Enabled], [LastEditDate], [C" & _
            "reationDate] FROM dbo.Industries WHERE ([CreationDate] > @sync_last_received_anc" & _
            "hor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Deleted Industries rows are reported from the tombstone table using the same window as
        ' inserts. As long as each sync's new anchor becomes the next sync's last anchor, each
        ' deletion is sent to a client once across consecutive syncs.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [IndustryId], [DeletionDate] FROM dbo.Industries_Tombstone WHERE (@sync_in" & _
            "itialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate]" & _
            " <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' A row whose LastEditDate is later than the new anchor is left for the following sync
        ' rather than sent now, because the upper bound of one window is the lower bound of the
        ' next.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [IndustryId], [Name], [Description], [Order], [Enabled], [LastEditDate], [C" & _
            "reationDate] FROM dbo.Industries WHERE ([LastEditDate] > @sync_last_received_anc" & _
            "hor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_" & _
            "last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' This is the lookup name the framework uses to match this adapter to the Industries table
        ' being synchronized.
        Me.TableName = "Industries"
    End Sub
End Class
''' <summary>
''' A third copy of the pattern, covering dbo.Ownership and dbo.Ownership_Tombstone keyed by
''' OwnershipId. Column names and types match the other two adapters apart from the key.
''' </summary>
Public Class OwnershipSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Construction only builds command objects, so no database is contacted until the framework
    ''' runs them.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' Every command uses CommandType.Text, so the statements run as parameterized batches and the
    ''' server needs no stored procedures for this table.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Order is a SmallInt, so a client value outside -32768 to 32767 fails conversion rather
        ' than being written. Enabled is a Bit, and Name and Description are NVarChar with no
        ' fixed size set.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Ownership ([OwnershipId], [Name], [Description], [Order], [Enable" & _
            "d], [LastEditDate], [CreationDate]) VALUES (@OwnershipId, @Name, @Description, @" & _
            "Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnershipId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Dim param As Global.System.Data.SqlClient.SqlParameter
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Deleting a row that is already absent on the server yields a count of 0, the same as a
        ' blocked delete. The tombstone lookup below is what distinguishes the two.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Ownership WHERE ([OwnershipId] = @OwnershipId) AND (@sync_force_" & _
            "write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET " & _
            "@sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnershipId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        ' [Order] is bracketed because ORDER is a reserved word in T-SQL, and without the brackets
        ' the statement would not parse. Because of the guarded WHERE, overwriting an Ownership
        ' row edited on the server after the client's last anchor requires a forced write.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Ownership SET [Name] = @Name, [Description] = @Description, [Order] = " & _
            "@Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = @" & _
            "CreationDate WHERE ([OwnershipId] = @OwnershipId) AND (@sync_force_write = 1 OR " & _
            "([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnershipId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The lookup is keyed only by OwnershipId, so if the tombstone table held several entries
        ' for one key, all of them would be returned.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OwnershipId], [DeletionDate] FROM dbo.Ownership_Tombstone WHERE ([Ownersh" & _
            "ipId] = @OwnershipId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnershipId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' There is no tombstone join here. A key that was deleted shows up through the
        ' deleted-rows lookup above and returns nothing from this one.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OwnershipId], [Name], [Description], [Order], [Enabled], [LastEditDate], [" & _
            "CreationDate] FROM dbo.Ownership WHERE ([OwnershipId] = @OwnershipId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnershipId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' A row with a NULL CreationDate never satisfies either comparison, so neither this query
        ' nor the updates query, which also tests CreationDate, ever sends it.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OwnershipId], [Name], [Description], [Order], [Enabled], [LastEditDate], [" & _
            "CreationDate] FROM dbo.Ownership WHERE ([CreationDate] > @sync_last_received_anc" & _
            "hor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' @sync_initialized is compared to 1, so any other value, including NULL, suppresses all
        ' deletes in this call.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OwnershipId], [DeletionDate] FROM dbo.Ownership_Tombstone WHERE (@sync_in" & _
            "itialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate]" & _
            " <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Uses the same window on LastEditDate, so a row with a NULL LastEditDate is never
        ' reported as updated. Together with the inserts query, each changed row appears in at
        ' most one of the two results per sync.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OwnershipId], [Name], [Description], [Order], [Enabled], [LastEditDate], [" & _
            "CreationDate] FROM dbo.Ownership WHERE ([LastEditDate] > @sync_last_received_anc" & _
            "hor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_" & _
            "last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Sets the name the framework uses to pair this adapter with the Ownership table being
        ' synchronized.
        Me.TableName = "Ownership"
    End Sub
End Class
