Public Class ObjectDetailDataSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    ''' <summary>
    ''' Each new adapter builds its full command set. The two steps set separate properties, so
    ''' their order does not affect the result.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' Every SqlCommand is plain text with named parameters. No Connection or Transaction is
    ''' assigned here, so the commands can run only after the caller driving the sync supplies them.
    ''' The attribute makes the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ObjectDetailData ([ObjectDetailDataId], [ObjectDetailFieldId], [" & _ 
            "ParentId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [No" & _ 
            "tes], [DetailsStamp]) VALUES (@ObjectDetailDataId, @ObjectDetailFieldId, @ParentI" & _ 
            "d, @Data, @LastEditDate, @CreationDate, @DateData, @NumericData, @Notes, @Detail" & _ 
            "sStamp) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' Parameter names match the column names, which is how the sync runtime fills each one
        ' from the incoming row. Renaming a column means renaming its parameter here and in the
        ' commands below.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DateData", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NumericData", System.Data.SqlDbType.Decimal))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NText))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        ' @@rowcount read right after the INSERT in the same batch is 1 when the row was written.
        ' The runtime reads this output to learn whether the change was applied.
        Dim paramOutputSyncRowCount As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramOutputSyncRowCount)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The guard lets a client delete through only if the server row is unchanged since the
        ' client's last download, or if the write is forced. Example: with anchor 10:00 and
        ' LastEditDate 10:03, the delete affects 0 rows, so @sync_row_count is 0 and the delete is
        ' reported as a conflict. A row that is already gone also yields 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ObjectDetailData WHERE ([ObjectDetailDataId] = @ObjectDetailDataId" & _ 
            ") AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) S" & _ 
            "ET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        ' Each command needs its own output parameter object, because one SqlParameter cannot
        ' belong to two parameter collections at once.
        Dim paramOutputSyncRowCount1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramOutputSyncRowCount1)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Writes every non-key column from the client row under the same anchor guard as the
        ' delete. An update to a row edited on the server after the last download therefore
        ' affects 0 rows and becomes a conflict, unless @sync_force_write is 1.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ObjectDetailData SET [ObjectDetailFieldId] = @ObjectDetailFieldId, [Pa"& _ 
            "rentId] = @ParentId, [Data] = @Data, [LastEditDate] = @LastEditDate, [CreationDat"& _ 
            "e] = @CreationDate, [DateData] = @DateData, [NumericData] = @NumericData, [Notes]"& _ 
            " = @Notes, [DetailsStamp] = @DetailsStamp WHERE ([ObjectDetailDataId] = @ObjectDe"& _ 
            "tailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_"& _ 
            "anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DateData", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NumericData", System.Data.SqlDbType.Decimal))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NText))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        ' The key is added after the SET values. Parameters bind by name, so this order does not
        ' decide which value lands where.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramOutputSyncRowCount2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramOutputSyncRowCount2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramOutputSyncRowCount2)
        ' Used when a write affected 0 rows: a hit in the tombstone table shows the row was
        ' deleted on the server, and when.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ObjectDetailDataId], [DeletionDate] FROM dbo.ObjectDetailData_Tombstone WH"& _ 
            "ERE ([ObjectDetailDataId] = @ObjectDetailDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailDataId", System.Data.SqlDbType.UniqueIdentifier))
        ' Fetches the current server copy of the row so that a conflict can be resolved against
        ' it.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ObjectDetailDataId], [ObjectDetailFieldId], [ParentId], [Data], [LastEditD"& _ 
            "ate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo"& _ 
            ".ObjectDetailData WHERE ([ObjectDetailDataId] = @ObjectDetailDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectDetailDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' The window is open at the old anchor and closed at the new one. Example: with anchors
        ' 10:00 and 10:05, a row created at 10:00 was sent by the previous sync and is skipped,
        ' while one created at 10:05 is included. The next window starts at 10:05, so no row falls
        ' between windows.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ObjectDetailDataId], [ObjectDetailFieldId], [ParentId], [Data], [LastEditD"& _ 
            "ate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo"& _ 
            ".ObjectDetailData WHERE ([CreationDate] > @sync_last_received_anchor AND [Creati"& _ 
            "onDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' With @sync_initialized = 0 the condition is false for every tombstone, so a client
        ' syncing this table for the first time receives no deletions.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ObjectDetailDataId], [DeletionDate] FROM dbo.ObjectDetailData_Tombstone WH"& _ 
            "ERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [D"& _ 
            "eletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' CreationDate <= last anchor keeps rows created inside the window out of this result,
        ' because the inserts query already sends them. Example: with anchors 10:00 and 10:05, a
        ' row created at 10:02 and edited at 10:04 goes out once, as an insert carrying its latest
        ' values.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ObjectDetailDataId], [ObjectDetailFieldId], [ParentId], [Data], [LastEditD"& _ 
            "ate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo"& _ 
            ".ObjectDetailData WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEd"& _ 
            "itDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_a"& _ 
            "nchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        ' The runtime pairs this adapter with the client's table by this name. The SQL above names
        ' dbo.ObjectDetailData directly and does not use this value.
        Me.TableName = "ObjectDetailData"
    End Sub
End Class
