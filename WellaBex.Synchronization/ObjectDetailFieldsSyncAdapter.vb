''' <summary>
''' Gives the Sync Framework server provider the commands for exchanging rows of
''' dbo.WcfApi_ObjectDetailFields, the field definitions keyed by ObjectDetailFieldId. It follows
''' the same anchor scheme as the ObjectDetailData adapter: CreationDate and LastEditDate decide
''' which rows fall into a download window, and dbo.WcfApi_ObjectDetailFields_Tombstone supplies
''' deletions. Client writes are applied only while the server row's LastEditDate is at or before
''' the client's last received anchor, or when forced. Each write returns its affected row count so
''' that a zero can be handled as a conflict. The sync table is registered as ObjectDetailFields,
''' not under the SQL table's name.
''' </summary>
Public Class ObjectDetailFieldsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    ''' <summary>
    ''' All command and table setup happens here, so a new instance carries the complete set without
    ''' further calls.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' Values and the session anchors are bound by parameter name at run time, so the order of the
    ''' Parameters.Add calls within a command does not matter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.WcfApi_ObjectDetailFields ([ObjectDetailFieldId], [SourceObjectTyp"& _ 
            "eID], [Name], [DataType], [DataFormat], [DropDownValues], [Description], [Order]"& _ 
            ", [Enabled], [LastEditDate], [CreationDate]) VALUES (@ObjectDetailFieldId, @Sourc"& _ 
            "eObjectTypeID, @Name, @DataType, @DataFormat, @DropDownValues, @Description, @Or"& _ 
            "der, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' The key arrives with the client row; the INSERT does not generate it on the server.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        ' @Order is SmallInt, so a value outside -32768 to 32767 fails when the command runs.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' This output receives @@rowcount from the INSERT in the same batch, so it reflects that
        ' statement alone.
        Dim paramOutputSyncRowCount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramOutputSyncRowCount)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' A client delete removes the field definition only if the server row is unchanged since
        ' the client's last download, or if the write is forced. Example: with
        ' @sync_last_received_anchor at 09:00, a row whose LastEditDate is 08:59 is deleted (count
        ' 1). One edited at 09:30 is left in place (count 0, a conflict).
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.WcfApi_ObjectDetailFields WHERE ([ObjectDetailFieldId] = @ObjectDe"& _ 
            "tailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_receive"& _ 
            "d_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        ' A fresh output parameter is needed here, because one SqlParameter cannot sit in two
        ' commands' collections.
        Dim paramOutputSyncRowCount1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramOutputSyncRowCount1)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' The position of Order in the SET list changes nothing, since all columns are assigned in
        ' one statement. The WHERE clause uses the same anchor guard as the delete, so a
        ' server-side edit after the client's last download turns the update into a conflict.
        Me.UpdateCommand.CommandText = "UPDATE dbo.WcfApi_ObjectDetailFields SET [Order] = @Order, [SourceObjectTypeID] = "& _ 
            "@SourceObjectTypeID, [Name] = @Name, [DataType] = @DataType, [DataFormat] = @Dat"& _ 
            "aFormat, [DropDownValues] = @DropDownValues, [Description] = @Description, [Enabl"& _ 
            "ed] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WH"& _ 
            "ERE ([ObjectDetailFieldId] = @ObjectDetailFieldId) AND (@sync_force_write = 1 OR "& _ 
            "([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key is bound only in the WHERE clause and is not among the assigned columns, so an
        ' update cannot change a row's ObjectDetailFieldId.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramOutputSyncRowCount2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramOutputSyncRowCount2)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Checks the tombstone for a key whose write hit no row, telling a row deleted on the
        ' server apart from one that was changed there.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ObjectDetailFieldId], [DeletionDate] FROM dbo.WcfApi_ObjectDetailFields_Tom"& _ 
            "bstone WHERE ([ObjectDetailFieldId] = @ObjectDetailFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the live server row for a conflicting key. It uses the same column list as the
        ' incremental selects, so both results have the same shape.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ObjectDetailFieldId], [SourceObjectTypeID], [Name], [DataType], [DataFormat"& _ 
            "], [DropDownValues], [Description], [Order], [Enabled], [LastEditDate], [Creation"& _ 
            "Date] FROM dbo.WcfApi_ObjectDetailFields WHERE ([ObjectDetailFieldId] = @ObjectD"& _ 
            "etailFieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' A row whose CreationDate is NULL fails both comparisons, so it is not sent as an insert.
        ' It also fails the CreationDate test in the updates query.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ObjectDetailFieldId], [SourceObjectTypeID], [Name], [DataType], [DataForma"& _ 
            "t], [DropDownValues], [Description], [Order], [Enabled], [LastEditDate], [Creatio"& _ 
            "nDate] FROM dbo.WcfApi_ObjectDetailFields WHERE ([CreationDate] > @sync_last_rec"& _ 
            "eived_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Only tombstones whose DeletionDate falls in the same half-open window are returned, and
        ' none at all when @sync_initialized is 0.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ObjectDetailFieldId], [DeletionDate] FROM dbo.WcfApi_ObjectDetailFields_To"& _ 
            "mbstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anc"& _ 
            "hor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Sends edits to rows that already existed at the last anchor. Example: with anchors 09:00
        ' and 09:10, a field created at 08:00 and edited at 09:05 is an update. One created at
        ' 09:02 is excluded here and sent by the inserts query. One last edited at exactly 09:00
        ' went out in the previous window.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ObjectDetailFieldId], [SourceObjectTypeID], [Name], [DataType], [DataForma"& _ 
            "t], [DropDownValues], [Description], [Order], [Enabled], [LastEditDate], [Creatio"& _ 
            "nDate] FROM dbo.WcfApi_ObjectDetailFields WHERE ([LastEditDate] > @sync_last_rec"& _ 
            "eived_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <"& _ 
            "= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        ' The runtime uses this sync table name to pair the adapter with the client table. It
        ' differs from the SQL table name, and the commands above name
        ' dbo.WcfApi_ObjectDetailFields explicitly.
        Me.TableName = "ObjectDetailFields"
    End Sub
End Class
