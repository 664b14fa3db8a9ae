' Builds two Sync Framework server adapters that expose two option-definition tables to a
' synchronization session, each as a set of parameterized SQL Server commands. The adapters are
' built the same way and differ only in the table, the key column and the sync table name. Each
' constructor first fills the command properties inherited from SyncAdapter and then sets
' TableName. At run time the framework fills the @sync_ anchor, force-write and initialized
' parameters from its session state, and fills the row parameters by name from the changed rows.
' It reads @sync_row_count back after each write to decide whether the change applied or
' conflicted.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data, Microsoft.Synchronization.Data.Server
''' <summary>
''' Adapter whose sync table "OpportunityDetailFields" is stored in the database table
''' dbo.WcfApi_OpportunityDetailFields, so the sync name and the physical name differ here.
''' </summary>
Public Class OpportunityDetailFieldsSyncAdapter
    Inherits SyncAdapter
    
    ''' <summary>
    ''' Commands are created before TableName is set, but neither step reads the other's result, so
    ''' the order matters only for readability.
    ''' </summary>
    Public Sub New()
        InitializeCommands
        InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' The debugger steps over this method. It assigns all nine command properties the adapter
    ''' uses: three writes, two conflict lookups and three incremental selects.
    ''' </summary>
    <DebuggerNonUserCodeAttribute> _
    Private Sub InitializeCommands
        ' Applies a row the client created. The inserted row keeps the client's CreationDate and
        ' LastEditDate, so later anchor windows classify it by those values.
        InsertCommand = New SqlCommand
        ' The SET right after the INSERT copies @@rowcount before any other statement can reset
        ' it, so the output is 1 when the row was inserted and 0 when it was not.
        InsertCommand.CommandText = "INSERT INTO dbo.WcfApi_OpportunityDetailFields ([OpportunityDetailFieldId], [Name], [DataTy"& _ 
            "pe], [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [LastEditD"& _ 
            "ate], [CreationDate]) VALUES (@OpportunityDetailFieldId, @Name, @DataType, @DataF"& _ 
            "ormat, @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @CreationD"& _ 
            "ate) SET @sync_row_count = @@rowcount"
        InsertCommand.CommandType = CommandType.Text
        ' Parameter names must match the column names of the incoming rows, because the framework
        ' binds values by name, not by position.
        InsertCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DataType", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DataFormat", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DropDownValues", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        ' Order is a SmallInt, so a value outside -32768 to 32767 fails the insert instead of
        ' being truncated.
        InsertCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        InsertCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Output parameter read by the framework after execution. A count of 0 is reported as a
        ' failed or conflicting apply rather than as success.
        Dim paramsyncrowcount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount.Direction = ParameterDirection.Output
        InsertCommand.Parameters.Add(paramsyncrowcount)
        
        ' Applies a client deletion to the server row with the given key.
        DeleteCommand = New SqlCommand
        ' The delete runs only if the server row was last edited at or before the client's last
        ' received anchor. For example, with an anchor of 10:00, a row edited at 10:03 is kept,
        ' the count is 0, and the change becomes a conflict.
        DeleteCommand.CommandText = "DELETE FROM dbo.WcfApi_OpportunityDetailFields WHERE ([OpportunityDetailFieldId] = @"& _ 
            "OpportunityDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_"& _ 
            "last_received_anchor)) SET @sync_row_count = @@rowcount"
        DeleteCommand.CommandType = CommandType.Text
        DeleteCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
        ' When the framework sets this to 1, the anchor check is bypassed and the client's change
        ' is written regardless of newer server edits.
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount1.Direction = ParameterDirection.Output
        DeleteCommand.Parameters.Add(paramsyncrowcount1)
        
        ' Applies a client update with the same anchor guard as the delete, so a newer server edit
        ' blocks the update unless the write is forced.
        UpdateCommand = New SqlCommand
        ' Every column, including CreationDate, is overwritten from the client row, which changes
        ' how later incremental selects classify this row.
        UpdateCommand.CommandText = "UPDATE dbo.WcfApi_OpportunityDetailFields SET [Name] = @Name, [DataType] = @DataType"& _ 
            ", [DataFormat] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] ="& _ 
            " @Description, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEdit"& _ 
            "Date, [CreationDate] = @CreationDate WHERE ([OpportunityDetailFieldId] = @Opportu"& _ 
            "nityDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_re"& _ 
            "ceived_anchor)) SET @sync_row_count = @@rowcount"
        UpdateCommand.CommandType = CommandType.Text
        UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DataType", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DataFormat", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DropDownValues", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        UpdateCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' The key parameter comes after the data parameters. SqlClient binds text-command
        ' parameters by name, so this order has no effect on the SQL.
        UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount2.Direction = ParameterDirection.Output
        UpdateCommand.Parameters.Add(paramsyncrowcount2)
        
        ' Run when a client change finds no server row. It checks the tombstone table so the
        ' conflict can be reported as a server-side delete with its DeletionDate.
        SelectConflictDeletedRowsCommand = New SqlCommand
        SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityDetailFieldId], [DeletionDate] FROM dbo.WcfApi_OpportunityDetailFi"& _ 
            "elds_Tombstone WHERE ([OpportunityDetailFieldId] = @OpportunityDetailFieldId)"
        SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
        
        ' Returns the current server row for a key so the framework can show both versions of a
        ' row whose update or delete conflicted.
        SelectConflictUpdatedRowsCommand = New  SqlCommand
        SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfAp"& _ 
            "i_OpportunityDetailFields WHERE ([OpportunityDetailFieldId] = @OpportunityDetailF"& _ 
            "ieldId)"
        SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityDetailFieldId", SqlDbType.UniqueIdentifier))
        
        ' Rows created in the half-open window (last anchor, new anchor]. With last 10:00 and new
        ' 10:05, a row created at 10:05 is sent now, and the next window starts strictly after
        ' 10:05, so the row is not sent again.
        SelectIncrementalInsertsCommand = New  SqlCommand
        SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfAp"& _ 
            "i_OpportunityDetailFields WHERE ([CreationDate] > @sync_last_received_anchor AND ["& _ 
            "CreationDate] <= @sync_new_received_anchor)"
        SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        
        ' Sends deletions recorded in the tombstone table within the same anchor window, keyed by
        ' id only, because no other columns remain for a deleted row.
        SelectIncrementalDeletesCommand = New SqlCommand
        ' With @sync_initialized = 0 the WHERE clause is false and no rows return, so a client
        ' syncing for the first time receives no deletes for rows it never had.
        SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityDetailFieldId], [DeletionDate] FROM dbo.WcfApi_OpportunityDetailFi"& _ 
            "elds_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_recei"& _ 
            "ved_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        
        ' Sends rows edited within the anchor window that already existed before it.
        SelectIncrementalUpdatesCommand = New SqlCommand
        ' The CreationDate test keeps inserts and updates apart. With last 10:00 and new 10:05, a
        ' row created at 10:02 and edited at 10:03 is sent only as an insert, while a row created
        ' at 09:00 and edited at 10:03 is sent as an update.
        SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfAp"& _ 
            "i_OpportunityDetailFields WHERE ([LastEditDate] > @sync_last_received_anchor AND ["& _ 
            "LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_recei"& _ 
            "ved_anchor)"
        SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub
    
    ''' <summary>
    ''' Sets the name under which this adapter's table is matched to the sync table in the session.
    ''' It must equal the client's table name, not the database table name.
    ''' </summary>
    <DebuggerNonUserCodeAttribute> _
    Private Sub InitializeAdapterProperties
        ' A mismatch here with the client configuration leaves the adapter unused for that table,
        ' while the SQL above still targets the WcfApi_ table.
        Me.TableName = "OpportunityDetailFields"
    End Sub
End Class

''' <summary>
''' Same command set as the first adapter, applied to dbo.OpportunityOptionFields with
''' OpportunityOptionFieldId as the key. Here the sync table name and the database table name are
''' identical.
''' </summary>
Public Class OpportunityOptionFieldsSyncAdapter
    Inherits SyncAdapter
    
    ''' <summary>
    ''' Same constructor sequence as the first adapter: commands first, then the sync table name.
    ''' </summary>
    Public Sub New()
        InitializeCommands
        InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' The debugger steps over this method. Every command mirrors the first adapter, so a schema
    ''' change to either table usually needs the same edit in both classes.
    ''' </summary>
    <DebuggerNonUserCodeAttribute> _
    Private Sub InitializeCommands
        InsertCommand = New SqlCommand
        ' Inserts the client row as given. @sync_row_count reports 1 on success and 0 otherwise.
        InsertCommand.CommandText = "INSERT INTO dbo.OpportunityOptionFields ([OpportunityOptionFieldId], [Name], [DataTyp"& _ 
            "e], [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [LastEditD"& _ 
            "ate], [CreationDate]) VALUES (@OpportunityOptionFieldId, @Name, @DataType, @DataF"& _ 
            "ormat, @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @CreationD"& _ 
            "ate) SET @sync_row_count = @@rowcount"
        InsertCommand.CommandType = CommandType.Text
        InsertCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DataType", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DataFormat", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@DropDownValues", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        InsertCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Dim paramsyncrowcount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount.Direction = ParameterDirection.Output
        InsertCommand.Parameters.Add(paramsyncrowcount)
        
        DeleteCommand = New SqlCommand
        ' The delete is skipped, yielding count 0 and a conflict, when the server row's
        ' LastEditDate is later than the client's last received anchor, unless @sync_force_write
        ' is 1.
        DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityOptionFields WHERE ([OpportunityOptionFieldId] = @Opportun"& _ 
            "ityOptionFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_rec"& _ 
            "eived_anchor)) SET @sync_row_count = @@rowcount"
        DeleteCommand.CommandType = CommandType.Text
        DeleteCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount1.Direction = ParameterDirection.Output
        DeleteCommand.Parameters.Add(paramsyncrowcount1)
        
        UpdateCommand = New SqlCommand
        ' The update has the same anchor guard as the delete. All non-key columns are replaced,
        ' including CreationDate.
        UpdateCommand.CommandText = "UPDATE dbo.OpportunityOptionFields SET [Name] = @Name, [DataType] = @DataType, [Data"& _ 
            "Format] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] = @Descr"& _ 
            "iption, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, ["& _ 
            "CreationDate] = @CreationDate WHERE ([OpportunityOptionFieldId] = @OpportunityOpt"& _ 
            "ionFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_"& _ 
            "anchor)) SET @sync_row_count = @@rowcount"
        UpdateCommand.CommandType = CommandType.Text
        UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DataType", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DataFormat", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@DropDownValues", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        UpdateCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount2.Direction = ParameterDirection.Output
        UpdateCommand.Parameters.Add(paramsyncrowcount2)
        
        SelectConflictDeletedRowsCommand = New SqlCommand
        ' The tombstone lookup by key lets a failed client write be classified as hitting a row
        ' deleted on the server.
        SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityOptionFieldId], [DeletionDate] FROM dbo.OpportunityOptionFields_To"& _ 
            "mbstone WHERE ([OpportunityOptionFieldId] = @OpportunityOptionFieldId)"
        SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        
        SelectConflictUpdatedRowsCommand = New  SqlCommand
        ' Returns the full current server row for conflict reporting, in the same column order as
        ' the incremental selects.
        SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Oppor"& _ 
            "tunityOptionFields WHERE ([OpportunityOptionFieldId] = @OpportunityOptionFieldId)"
        SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        
        SelectIncrementalInsertsCommand = New SqlCommand
        ' New rows use the window (last anchor, new anchor] on CreationDate, so consecutive
        ' sessions neither overlap nor leave gaps.
        SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Oppor"& _ 
            "tunityOptionFields WHERE ([CreationDate] > @sync_last_received_anchor AND [Creati"& _ 
            "onDate] <= @sync_new_received_anchor)"
        SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        
        SelectIncrementalDeletesCommand = New SqlCommand
        ' Tombstones in the window are sent only when @sync_initialized is 1. On a client's first
        ' sync this returns nothing.
        SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityOptionFieldId], [DeletionDate] FROM dbo.OpportunityOptionFields_To"& _ 
            "mbstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anc"& _ 
            "hor AND [DeletionDate] <= @sync_new_received_anchor)"
        SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        
        SelectIncrementalUpdatesCommand = New SqlCommand
        ' Edits in the window are sent only for rows created at or before the last anchor. Rows
        ' created inside the window already travel with the inserts.
        SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _ 
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Oppor"& _ 
            "tunityOptionFields WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEd"& _ 
            "itDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_an"& _ 
            "chor)"
        SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub
    
    ''' <summary>
    ''' The debugger steps over this method. It sets the sync table name the session uses to pick
    ''' this adapter.
    ''' </summary>
    <DebuggerNonUserCodeAttribute> _
    Private Sub InitializeAdapterProperties
        ' This must match the table name configured on the client side for this table.
        Me.TableName = "OpportunityOptionFields"
    End Sub
End Class
