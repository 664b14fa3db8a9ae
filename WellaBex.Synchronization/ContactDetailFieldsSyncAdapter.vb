Public Class ContactDetailFieldsSyncAdapter
    Inherits Global.Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' The base constructor runs first, and then the commands and the table name are set up.
    ''' Neither setup step reads anything the other writes, so their order does not change the
    ''' result.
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
        ' The insert has no anchor guard, so it writes whenever it is called. The statement after
        ' it copies @@rowcount into the output parameter: 1 means the row was added, and 0 or an
        ' error tells the runtime the insert failed.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.WcfApi_ContactDetailFields ([ContactDetailFieldId], [Name], [Dat"& _
            "aType], [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [Last"& _
            "EditDate], [CreationDate]) VALUES (@ContactDetailFieldId, @Name, @DataType, @Dat"& _
            "aFormat, @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @Creati"& _
            "onDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        ' No Size is given, so SqlClient takes the NVarChar length from each value when the
        ' command runs.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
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
        ' The row count must be an output parameter so the value set inside the batch can be read
        ' back after execution. The delete and update commands below each need their own instance
        ' because a parameter belongs to only one command.
        param = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        '
        'DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The delete is guarded. It removes the row only when force write is 1 or when the server
        ' copy has not been edited since the last received anchor. For example, with an anchor of
        ' 09:00 and a LastEditDate of 09:30, nothing is deleted and the row count is 0, which the
        ' runtime reads as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.WcfApi_ContactDetailFields WHERE ([ContactDetailFieldId] = @Cont"& _
            "actDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_r"& _
            "eceived_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        ' The delete command needs only the key, the force flag and the anchor. Its other columns
        ' do not appear in the SQL, so they need no parameters.
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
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
        ' The update uses the same guard as the delete, so a server row edited after the anchor is
        ' left unchanged and reports 0 rows. It also writes CreationDate from the incoming value,
        ' and that value decides whether the incremental selects later treat the row as an insert
        ' or an update.
        Me.UpdateCommand.CommandText = "UPDATE dbo.WcfApi_ContactDetailFields SET [Name] = @Name, [DataType] = @DataType"& _
            ", [DataFormat] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] "& _
            "= @Description, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEd"& _
            "itDate, [CreationDate] = @CreationDate WHERE ([ContactDetailFieldId] = @ContactD"& _
            "etailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_receiv"& _
            "ed_anchor)) SET @sync_row_count = @@rowcount"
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
        ' The key parameter comes after the value parameters. SqlClient matches parameters by
        ' name, not by position, so this order has no effect.
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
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
        ' During conflict handling, this looks up the tombstone for one key to show whether the
        ' server deleted the row. An empty result means no server-side deletion is recorded.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactDetailFieldId], [DeletionDate] FROM dbo.WcfApi_ContactDetailFields"& _
            "_Tombstone WHERE ([ContactDetailFieldId] = @ContactDetailFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' During conflict handling, this reads the current server copy of one row, with the same
        ' column list as the incremental selects, so the runtime can compare it with the incoming
        ' change.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Wcf"& _
            "Api_ContactDetailFields WHERE ([ContactDetailFieldId] = @ContactDetailFieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        ' Selects rows created inside the half-open window. For example, with a last anchor of
        ' 09:00 and a new anchor of 10:00, rows created at 09:30 or 10:00 are sent, but a row
        ' created at 09:00 is not, because it fell into the previous window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Wcf"& _
            "Api_ContactDetailFields WHERE ([CreationDate] > @sync_last_received_anchor AND ["& _
            "CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' When @sync_initialized is 0, the condition is false for every row, so the first
        ' synchronization returns no deletes. After that, tombstones whose DeletionDate falls
        ' inside the anchor window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactDetailFieldId], [DeletionDate] FROM dbo.WcfApi_ContactDetailFields"& _
            "_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_receive"& _
            "d_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        ' The condition CreationDate <= last anchor keeps rows created in this window out of the
        ' updates, so each such row goes out once, as an insert. For example, with a last anchor
        ' of 09:00, a row created at 09:30 and edited at 09:45 is only an insert, while a row
        ' created at 08:00 and edited at 09:45 is an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.Wcf"& _
            "Api_ContactDetailFields WHERE ([LastEditDate] > @sync_last_received_anchor AND ["& _
            "LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_rece"& _
            "ived_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' The adapter's table name is the logical name used in sync sessions. It differs from the
    ''' physical table dbo.WcfApi_ContactDetailFields that every command above reads or writes.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ContactDetailFields"
    End Sub

End Class
