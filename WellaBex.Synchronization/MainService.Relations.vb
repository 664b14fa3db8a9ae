' Two Sync Framework server adapters, one for dbo.SaleRegions and one for dbo.NamedObjects, each
' holding the SQL commands a server sync provider runs to download and apply row changes. Changes
' are tracked by anchor timestamps: LastEditDate and CreationDate are compared against the last
' and new received anchors to split rows into inserts and updates. Deletes are read from a
' matching _Tombstone table keyed by DeletionDate. Each constructor builds all commands before
' setting TableName. Every write reports its affected row count through the @sync_row_count output
' parameter, so the provider can tell an applied change from a conflict.
Imports Microsoft.Synchronization.Data.Server


#Region "Sync Providers"

''' <summary>
''' Adapter for dbo.SaleRegions, keyed by the uniqueidentifier SaleRegionId; it carries seven data
''' columns plus the sync control parameters the provider fills in.
''' </summary>
Public Class SaleRegionsSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' Both steps run once per instance; after them the adapter holds its eight commands and the
    ''' table name the provider uses to match it to a sync table.
    ''' </summary>
    Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
    ''' <summary>
    ''' Initializes the commands.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' 
        ' SaleRegionsSyncAdapter_InsertCommand
        ' 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Inserts take every column from the incoming client row, including LastEditDate and
        ' CreationDate, so the server keeps the client's timestamps rather than stamping its own;
        ' there is no anchor guard because a new key cannot conflict with an earlier server edit.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.SaleRegions ([SaleRegionId], [Name], [Order], [Enabled], [Descrip" & _
            "tion], [LastEditDate], [CreationDate]) VALUES (@SaleRegionId, @Name, @Order, @Ena" & _
            "bled, @Description, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcoun" & _
            "t"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' Sync Framework binds these parameters by name to the columns of the incoming row, so
        ' each name must match a column in SaleRegions with the @ removed.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRegionId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The provider reads this output after execution; a value of 0 means the row was not
        ' applied and is handled as a conflict instead of a success.
        Dim SaleRegionsSyncAdapter_InsertCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        SaleRegionsSyncAdapter_InsertCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(SaleRegionsSyncAdapter_InsertCommand_syncrowcount)
        ' 
        ' SaleRegionsSyncAdapter_DeleteCommand
        ' 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete only succeeds when the server row has not been edited since the client's last
        ' download, or when force write is set. For example, with an anchor of 10:00 and a server
        ' LastEditDate of 10:05, no row matches, @sync_row_count becomes 0, and the provider
        ' raises a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.SaleRegions WHERE ([SaleRegionId] = @SaleRegionId) AND (@sync_for" & _
            "ce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_cou" & _
            "nt = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRegionId", System.Data.SqlDbType.UniqueIdentifier))
        ' The provider sets @sync_force_write to 1 when a conflict is retried with force write,
        ' which skips the LastEditDate check so the client's change wins.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim SaleRegionsSyncAdapter_DeleteCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        SaleRegionsSyncAdapter_DeleteCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(SaleRegionsSyncAdapter_DeleteCommand_syncrowcount)
        ' 
        ' SaleRegionsSyncAdapter_UpdateCommand
        ' 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Uses the same anchor guard as the delete. It also overwrites CreationDate with the
        ' client's value, so later incremental selects classify the row by whatever creation time
        ' the client sent.
        Me.UpdateCommand.CommandText = "UPDATE dbo.SaleRegions SET [Name] = @Name, [Order] = @Order, [Enabled] = @Enabled" & _
            ", [Description] = @Description, [LastEditDate] = @LastEditDate, [CreationDate] = " & _
            "@CreationDate WHERE ([SaleRegionId] = @SaleRegionId) AND (@sync_force_write = 1 O" & _
            "R ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcoun" & _
            "t"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key parameter comes after the SET columns here, but SqlClient matches text-command
        ' parameters by name, so the order of Parameters.Add has no effect on binding.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRegionId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim SaleRegionsSyncAdapter_UpdateCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        SaleRegionsSyncAdapter_UpdateCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(SaleRegionsSyncAdapter_UpdateCommand_syncrowcount)
        ' 
        ' SaleRegionsSyncAdapter_SelectConflictDeletedRowsCommand
        ' 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' When an applied change conflicts, this looks up whether the key was deleted on the
        ' server; this adapter only reads the tombstone table and never writes to it.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [SaleRegionId], [DeletionDate] FROM dbo.SaleRegions_Tombstone WHERE ([SaleR" & _
            "egionId] = @SaleRegionId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRegionId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SaleRegionsSyncAdapter_SelectConflictUpdatedRowsCommand
        ' 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the current server version of a conflicting row with the same column list as the
        ' incremental selects, so the provider can show both versions side by side.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [SaleRegionId], [Name], [Order], [Enabled], [Description], [LastEditDate], [" & _
            "CreationDate] FROM dbo.SaleRegions WHERE ([SaleRegionId] = @SaleRegionId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRegionId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SaleRegionsSyncAdapter_SelectIncrementalInsertsCommand
        ' 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' The window is open at the last anchor and closed at the new one. With last = 09:00 and
        ' new = 10:00, a row created at 09:00 is skipped because it was sent last time, while one
        ' created at 10:00 is included. The next sync starts from 10:00, so no row is sent twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [SaleRegionId], [Name], [Order], [Enabled], [Description], [LastEditDate], [" & _
            "CreationDate] FROM dbo.SaleRegions WHERE ([CreationDate] > @sync_last_received_a" & _
            "nchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SaleRegionsSyncAdapter_SelectIncrementalDeletesCommand
        ' 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' @sync_initialized is 0 on a client's first sync, so no tombstones are returned; a client
        ' with no earlier download has nothing to delete.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [SaleRegionId], [DeletionDate] FROM dbo.SaleRegions_Tombstone WHERE (@sync_" & _
            "initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate" & _
            "] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SaleRegionsSyncAdapter_SelectIncrementalUpdatesCommand
        ' 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' The extra CreationDate condition keeps rows created inside the window out of the update
        ' set. With last = 09:00 and new = 10:00, a row created at 09:30 and edited at 09:45 goes
        ' down only as an insert, while one created at 08:00 and edited at 09:45 goes down as an
        ' update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [SaleRegionId], [Name], [Order], [Enabled], [Description], [LastEditDate], [" & _
            "CreationDate] FROM dbo.SaleRegions WHERE ([LastEditDate] > @sync_last_received_a" & _
            "nchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync" & _
            "_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    ''' <summary>
    ''' Initializes additional adapter properties.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The provider matches the adapter to a sync table by this name, so it must equal the
        ' table name the client side uses.
        Me.TableName = "SaleRegions"
    End Sub
End Class

''' <summary>
''' Adapter for dbo.NamedObjects, keyed by ID. It follows the same anchor and tombstone pattern as
''' the SaleRegions adapter, but carries fourteen columns, including the owner, parent and type
''' references and an XmlData payload.
''' </summary>
Public Class NamedObjectsSyncAdapter
    Inherits SyncAdapter

#Region " Constructor "

    ''' <summary>
    ''' Same construction order as the other adapter: first the commands, then the TableName the
    ''' provider matches on.
    ''' </summary>
    Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

    ''' <summary>
    ''' Initializes the commands.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        ' 
        ' ACCESSRULESyncAdapter_InsertCommand
        ' 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Writes all fourteen columns from the client row as sent. DeletedOn is a plain column on
        ' the row and is separate from the NamedObjects_Tombstone table that drives downloaded
        ' deletes. The ACCESSRULE prefix on the local variables below is only a name.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.NamedObjects ([ID], [ObjectTypeID], [Name], [Description], [Order]" &
            ", [Enabled], [OwnerUserID], [SourceID], [DeletedOn], [LastEditDate], [CreationDat" &
            "e], [XmlData], [Code], [ParentObjectID]) VALUES (@ID, @ObjectTypeID, @Name, @Desc" &
            "ription, @Order, @Enabled, @OwnerUserID, @SourceID, @DeletedOn, @LastEditDate, @C" &
            "reationDate, @XmlData, @Code, @ParentObjectID) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerUserID", System.Data.SqlDbType.UniqueIdentifier))
        ' SourceID is the only column bound as VarChar rather than NVarChar; the same type is used
        ' in the update below.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceID", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DeletedOn", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@XmlData", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Code", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentObjectID", System.Data.SqlDbType.UniqueIdentifier))
        ' Read by the provider after execution; 0 marks the insert as not applied and sends it to
        ' conflict handling.
        Dim ACCESSRULESyncAdapter_InsertCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ACCESSRULESyncAdapter_InsertCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(ACCESSRULESyncAdapter_InsertCommand_syncrowcount)
        ' 
        ' ACCESSRULESyncAdapter_DeleteCommand
        ' 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Guarded like the SaleRegions delete: the row is removed only if its LastEditDate is at
        ' or before the client's last anchor, or if force write is set.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.NamedObjects WHERE ([ID] = @ID) AND (@sync_force_write = 1 OR ([L" & _
            "astEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' Set to 1 by the provider only when a conflict is retried with force write, which
        ' bypasses the LastEditDate comparison.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim ACCESSRULESyncAdapter_DeleteCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ACCESSRULESyncAdapter_DeleteCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(ACCESSRULESyncAdapter_DeleteCommand_syncrowcount)
        ' 
        ' ACCESSRULESyncAdapter_UpdateCommand
        ' 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Replaces every non-key column, CreationDate included, under the same anchor guard. If
        ' the server row was edited after the client's last download, no row matches and the
        ' provider reports a conflict.
        Me.UpdateCommand.CommandText = "UPDATE dbo.NamedObjects SET [ObjectTypeID] = @ObjectTypeID, [Name] = @Name, [Desc" & _
            "ription] = @Description, [Order] = @Order, [Enabled] = @Enabled, [OwnerUserID] = " &
            "@OwnerUserID, [SourceID] = @SourceID, [DeletedOn] = @DeletedOn, [LastEditDate] = " & _
            "@LastEditDate, [CreationDate] = @CreationDate, [XmlData] = @XmlData, [Code] = @Co" & _
            "de, [ParentObjectID] = @ParentObjectID WHERE ([ID] = @ID) AND (@sync_force_write " & _
            "= 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@ro" & _
            "wcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceID", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DeletedOn", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@XmlData", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Code", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentObjectID", System.Data.SqlDbType.UniqueIdentifier))
        ' The key is bound last among the data parameters; binding is by name, so this placement
        ' does not affect the WHERE clause.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        ' Same output contract as the insert and delete: 1 means the update was applied, 0 means
        ' conflict.
        Dim ACCESSRULESyncAdapter_UpdateCommand_syncrowcount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ACCESSRULESyncAdapter_UpdateCommand_syncrowcount.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(ACCESSRULESyncAdapter_UpdateCommand_syncrowcount)
        ' 
        ' ACCESSRULESyncAdapter_SelectConflictDeletedRowsCommand
        ' 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Reads the tombstone for a conflicting key so the provider can tell that the server side
        ' deleted the row the client changed.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.NamedObjects_Tombstone WHERE ([ID] = @ID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' ACCESSRULESyncAdapter_SelectConflictUpdatedRowsCommand
        ' 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the full current server row for a conflicting ID, with the same column list and
        ' order as the incremental selects.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [ObjectTypeID], [Name], [Description], [Order], [Enabled], [OwnerUserI" & _
            "D], [SourceID], [DeletedOn], [LastEditDate], [CreationDate], [XmlData], [Code], [" & _
            "ParentObjectID] FROM dbo.NamedObjects WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' ACCESSRULESyncAdapter_SelectIncrementalInsertsCommand
        ' 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Selects rows created after the last anchor and up to and including the new one, so each
        ' created row falls into exactly one sync window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [ObjectTypeID], [Name], [Description], [Order], [Enabled], [OwnerUserI" & _
            "D], [SourceID], [DeletedOn], [LastEditDate], [CreationDate], [XmlData], [Code], [" & _
            "ParentObjectID] FROM dbo.NamedObjects WHERE ([CreationDate] > @sync_last_receive" & _
            "d_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' ACCESSRULESyncAdapter_SelectIncrementalDeletesCommand
        ' 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Tombstones are sent only once the client has synced at least once (@sync_initialized =
        ' 1), and only those with DeletionDate inside the current anchor window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.NamedObjects_Tombstone WHERE (@sync_initializ" & _
            "ed = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @syn" & _
            "c_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' ACCESSRULESyncAdapter_SelectIncrementalUpdatesCommand
        ' 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Rows edited in the window but created after the last anchor are left out here because
        ' the insert select already sends them; only rows that existed before the last download
        ' are sent as updates.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [ObjectTypeID], [Name], [Description], [Order], [Enabled], [OwnerUserI" & _
            "D], [SourceID], [DeletedOn], [LastEditDate], [CreationDate], [XmlData], [Code], [" & _
            "ParentObjectID] FROM dbo.NamedObjects WHERE ([LastEditDate] > @sync_last_receive" & _
            "d_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @s" & _
            "ync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Initializes additional adapter properties.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        ' Must match the client's table name so the provider pairs this adapter with the right
        ' sync table.
        Me.TableName = "NamedObjects"
    End Sub

End Class

#End Region
