''' <summary>
''' Synchronizes SQL Server table dbo.ContactOptionFields with sync clients through a Sync Framework
''' server adapter that holds ready-made SQL for each sync step. Construction fills in all commands
''' and then the table name. Anchors bound each request: new and changed rows are chosen by
''' comparing CreationDate and LastEditDate with the last and new anchors, and deletes come from
''' dbo.ContactOptionFields_Tombstone. The write commands only change a server row that has not been
''' edited past the last anchor, unless a forced write is requested. They report the affected row
''' count so the runtime can detect conflicts.
''' </summary>
Public Class ContactOptionFieldsSyncAdapter
    Inherits Global.Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Sets up the commands before the table name, but neither step depends on the other.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        'InsertCommand
        '
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Adds the row without checking any anchor. @sync_row_count receives 1 when the row is
        ' added, and an insert that adds nothing or fails tells the runtime the change was not
        ' applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactOptionFields ([ContactOptionFieldId], [Name], [DataType],"& _
            " [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [LastEditDat"& _
            "e], [CreationDate]) VALUES (@ContactOptionFieldId, @Name, @DataType, @DataFormat"& _
            ", @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_ro"& _
            "w_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        ' The text parameters have no explicit length, so SqlClient sizes them from the value at
        ' execution time.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DataType", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DataFormat", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DropDownValues", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Dim param As Global.System.Data.SqlClient.SqlParameter
        ' The row count is declared as an output parameter so the value assigned in the SQL batch
        ' is returned to the caller. Each write command gets its own separate instance.
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        '
        'DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Removes the row only when forced, or when its LastEditDate is no later than the last
        ' received anchor. If the server edited the row at 10:15 after an anchor of 10:00, the
        ' delete affects 0 rows and the runtime treats it as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactOptionFields WHERE ([ContactOptionFieldId] = @ContactOptio"& _
            "nFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_a"& _
            "nchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        ' The delete binds only the key and the two values its guard needs.
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param1 As Global.System.Data.SqlClient.SqlParameter
        param1 = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param1.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param1)
        '
        'UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The update has the same guard as the delete, so a newer server edit is kept and reports
        ' 0 rows. Because CreationDate is overwritten with the incoming value, it also changes how
        ' later incremental selects classify the row.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactOptionFields SET [Name] = @Name, [DataType] = @DataType, [DataF"& _
            "ormat] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] = @Descr"& _
            "iption, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, "& _
            "[CreationDate] = @CreationDate WHERE ([ContactOptionFieldId] = @ContactOptionFie"& _
            "ldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_ancho"& _
            "r)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DataType", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DataFormat", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DropDownValues", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Order", Global.System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Enabled", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        ' The key and the guard values are added after the column values. Binding is by name, so
        ' this order does not matter.
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param2 As Global.System.Data.SqlClient.SqlParameter
        param2 = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param2.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param2)
        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Reads the tombstone for the conflicting key. A returned row shows the server deleted
        ' that record, and no row means it did not.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactOptionFieldId], [DeletionDate] FROM dbo.ContactOptionFields_Tombst"& _
            "one WHERE ([ContactOptionFieldId] = @ContactOptionFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Returns the current server version of the conflicting row, using the same columns as the
        ' incremental selects so the two can be compared.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Con"& _
            "tactOptionFields WHERE ([ContactOptionFieldId] = @ContactOptionFieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Rows created after the last anchor and no later than the new anchor count as inserts.
        ' For example, with anchors 12:00 and 13:00, a row created at 12:00 is excluded and a row
        ' created at 13:00 is included.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Con"& _
            "tactOptionFields WHERE ([CreationDate] > @sync_last_received_anchor AND [Creatio"& _
            "nDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The @sync_initialized = 1 check makes the first synchronization send no deletes. After
        ' that, tombstones whose DeletionDate falls inside the anchor window are returned.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactOptionFieldId], [DeletionDate] FROM dbo.ContactOptionFields_Tombst"& _
            "one WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor"& _
            " AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' A row counts as an update only if it was edited inside the window and created no later
        ' than the last anchor. With anchors 12:00 and 13:00, a row created at 12:10 and edited at
        ' 12:20 goes out only as an insert, and a row created at 11:00 and edited at 12:20 goes
        ' out as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactOptionFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Con"& _
            "tactOptionFields WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEdi"& _
            "tDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_an"& _
            "chor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Sets the logical table name the sync session uses. Here it has the same text as the physical
    ''' table the commands use.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ContactOptionFields"
    End Sub

End Class
