' Three adapter classes tell the server-side synchronization runtime how to read and write one
' table each: ContactOptionData, ContactContactTypes and ContactContactProducts. Each constructor
' builds SQL text commands for applying incoming inserts, updates and deletes, for enumerating
' server changes between two datetime anchors, and for fetching the server's copy of a row when a
' conflict arises. It then sets the table name. Change detection uses only each row's CreationDate
' and LastEditDate columns plus a matching _Tombstone table for deleted keys. Every @sync_
' parameter is named so the runtime can supply its session values by name.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Adapter for ContactOptionData, keyed by the single GUID column ContactOptionDataId; unlike the
''' two link tables below, it carries payload columns (ContactOptionFieldId, ContactId, Data) that
''' updates overwrite.
''' </summary>
Public Class ContactOptionDataSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' Both setup calls only assign properties inherited from SyncAdapter and neither reads what
    ''' the other sets, so once construction finishes all seven commands and the table name are in
    ''' place.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' The attribute makes the debugger step over this method. The method itself builds the
    ''' commands, and each one declares exactly the parameters that its SQL text references.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' The insert is unconditional: no anchor or force-write test guards it, so any row the
        ' runtime sends as new is written as sent, including both timestamps supplied by the
        ' client.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactOptionData ([ContactOptionDataId], [ContactOptionFieldI" & _
            "d], [ContactId], [Data], [LastEditDate], [CreationDate]) VALUES (@ContactOptionD" & _
            "ataId, @ContactOptionFieldId, @ContactId, @Data, @LastEditDate, @CreationDate) S" & _
            "ET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        ' No size is given for @Data, so SqlClient takes the length from the value assigned at run
        ' time.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' @@rowcount is copied into this output parameter in the same batch so the runtime can
        ' tell whether the statement touched a row; 1 means the insert landed and 0 means nothing
        ' was written.
        Dim paramsyncrowcount_Insert As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Insert.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsyncrowcount_Insert)
        ' The delete removes the row by key only when the server copy has not changed since the
        ' client last received data, unless the runtime forces the write.
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Worked case: the client last received at 10:00 and the server row was edited at 10:03.
        ' With @sync_force_write = 0 the test 10:03 <= 10:00 fails, no row is deleted and
        ' @sync_row_count comes back 0. The runtime reads that zero as a conflict, and the
        ' conflict-select commands then fetch the server's version. Resending with
        ' @sync_force_write = 1 skips the date test.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactOptionData WHERE ([ContactOptionDataId] = @ContactOptionD" & _
            "ataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anch" & _
            "or)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Delete As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Delete.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsyncrowcount_Delete)
        ' The update overwrites every non-key column, including CreationDate, using the same guard
        ' as the delete. A row missing on the server also yields a row count of 0 rather than an
        ' insert.
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactOptionData SET [ContactOptionFieldId] = @ContactOptionFieldId," & _
            " [ContactId] = @ContactId, [Data] = @Data, [LastEditDate] = @LastEditDate, [Crea" & _
            "tionDate] = @CreationDate WHERE ([ContactOptionDataId] = @ContactOptionDataId) A" & _
            "ND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET" & _
            " @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        ' These parameters are added in a different order from their appearance in the SQL;
        ' SqlClient binds named parameters by name, so the order here has no effect.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Update As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Update.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsyncrowcount_Update)
        ' Used during conflict handling to show whether the server already deleted the key. It
        ' reads the tombstone table and returns the key with its DeletionDate, or no row if the
        ' key was never deleted.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactOptionDataId], [DeletionDate] FROM dbo.ContactOptionData_Tombstone" & _
            " WHERE ([ContactOptionDataId] = @ContactOptionDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionDataId", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the server's live row for the key with the same column list as the incremental
        ' selects. The runtime can set it beside the client's change when an apply reports zero
        ' rows.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactOptionDataId], [ContactOptionFieldId], [ContactId], [Data], [LastE" & _
            "ditDate], [CreationDate] FROM dbo.ContactOptionData WHERE ([ContactOptionDataId]" & _
            " = @ContactOptionDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactOptionDataId", System.Data.SqlDbType.UniqueIdentifier))
        ' New rows are those whose CreationDate falls in the half-open window (last anchor, new
        ' anchor]. With anchors 10:00 and 10:05, a row created at 10:05 is sent now, and the next
        ' window starts strictly after 10:05, so it is not sent twice.
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactOptionDataId], [ContactOptionFieldId], [ContactId], [Data], [LastE" & _
            "ditDate], [CreationDate] FROM dbo.ContactOptionData WHERE ([CreationDate] > @sync" & _
            "_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' Deleted keys come from the tombstone table over the same anchor window as inserts and
        ' updates, using DeletionDate in place of the row timestamps.
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' The @sync_initialized = 1 test makes this return nothing on a first synchronization,
        ' when the client has no earlier copy to delete from.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactOptionDataId], [DeletionDate] FROM dbo.ContactOptionData_Tombstone" & _
            " WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AN" & _
            "D [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' Updates need LastEditDate inside the window and CreationDate at or before the last
        ' anchor. Example with anchors 10:00 and 10:05: a row created 09:00 and edited 10:03 is
        ' sent as an update. A row created 10:02 and edited 10:04 is excluded here because 10:02 >
        ' 10:00, so it travels only once, through the insert query.
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactOptionDataId], [ContactOptionFieldId], [ContactId], [Data], [LastE" & _
            "ditDate], [CreationDate] FROM dbo.ContactOptionData WHERE ([LastEditDate] > @syn" & _
            "c_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [Crea" & _
            "tionDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Runs after the commands are built. The attribute again keeps the debugger out of it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The runtime uses this name to pair the adapter with the synchronized table of the same
        ' name, so it must match the table name used on the client side.
        Me.TableName = "ContactOptionData"
    End Sub
End Class
''' <summary>
''' Adapter for the ContactContactTypes link table, whose identity is the pair ContactId plus
''' ContactTypeId; every keyed command below matches on both columns, never on one alone.
''' </summary>
Public Class ContactContactTypesSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' Same two-step setup as the first adapter, and again neither step depends on the other's
    ''' result.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' The commands follow the first adapter's pattern. Only the key shape changes, plus what an
    ''' update can alter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' The insert writes both key columns and both timestamps and reports @@rowcount through
        ' @sync_row_count. It has no anchor guard.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactContactTypes ([ContactId], [ContactTypeId], [LastEditDate" & _
            "], [CreationDate]) VALUES (@ContactId, @ContactTypeId, @LastEditDate, @CreationD" & _
            "ate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Insert As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Insert.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsyncrowcount_Insert)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Both key columns must match, and the server row must be unchanged since the last anchor
        ' unless the write is forced. Example: with anchor 10:00 and server LastEditDate 09:30,
        ' the test passes and the pair is removed; at 10:10 it fails and the count is 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactContactTypes WHERE ([ContactId] = @ContactId AND [Contact" & _
            "TypeId] = @ContactTypeId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync" & _
            "_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Delete As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Delete.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsyncrowcount_Delete)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Only the two timestamps can change, since the row has no columns beyond its composite
        ' key. An incoming update therefore just refreshes LastEditDate and CreationDate for that
        ' pair, under the same anchor guard as the delete.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactContactTypes SET [LastEditDate] = @LastEditDate, [CreationDate" & _
            "] = @CreationDate WHERE ([ContactId] = @ContactId AND [ContactTypeId] = @Contact" & _
            "TypeId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anc" & _
            "hor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        ' The timestamp parameters come before the key parameters here, while the key comes last
        ' in the SQL; binding is by name, so this order is harmless.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Update As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Update.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsyncrowcount_Update)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' The conflict lookup for deleted pairs returns the matching tombstone row with its
        ' DeletionDate when both key values match.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactId], [ContactTypeId], [DeletionDate] FROM dbo.ContactContactTypes_" & _
            "Tombstone WHERE ([ContactId] = @ContactId AND [ContactTypeId] = @ContactTypeId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Fetches the live server row for the pair; an empty result with no tombstone hit means
        ' the pair is absent on the server.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactId], [ContactTypeId], [LastEditDate], [CreationDate] FROM dbo.Cont" & _
            "actContactTypes WHERE ([ContactId] = @ContactId AND [ContactTypeId] = @ContactTy" & _
            "peId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' A pair added between the anchors is reported as an insert by CreationDate. Relinking a
        ' contact to a type after a delete appears as a new insert only if that pair's
        ' CreationDate lands in the window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactId], [ContactTypeId], [LastEditDate], [CreationDate] FROM dbo.Cont" & _
            "actContactTypes WHERE ([CreationDate] > @sync_last_received_anchor AND [Creation" & _
            "Date] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Returns removed pairs from the tombstone table, again suppressed on the first
        ' synchronization by @sync_initialized.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactId], [ContactTypeId], [DeletionDate] FROM dbo.ContactContactTypes_" & _
            "Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received" & _
            "_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' This uses the same split as the first adapter: pairs created after the last anchor go
        ' out as inserts only, so this picks up pairs that already existed and got a newer
        ' LastEditDate.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactId], [ContactTypeId], [LastEditDate], [CreationDate] FROM dbo.Cont" & _
            "actContactTypes WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEdit" & _
            "Date] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anc" & _
            "hor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Must equal the table name used for ContactContactTypes on the client.
        Me.TableName = "ContactContactTypes"
    End Sub
End Class
''' <summary>
''' Adapter for the ContactContactProducts link table, keyed by the pair ContactId plus
''' ContactProductId. It mirrors the contact-type adapter column for column, with ContactProductId
''' in place of ContactTypeId.
''' </summary>
Public Class ContactContactProductsSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' Builds the commands, then names the table, as in the other two adapters.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' The attribute keeps the debugger out of this setup method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Writes a new contact-product pair with its timestamps. @sync_row_count reports 1 when
        ' the row was added.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactContactProducts ([ContactId], [ContactProductId], [LastEd" & _
            "itDate], [CreationDate]) VALUES (@ContactId, @ContactProductId, @LastEditDate, @" & _
            "CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Insert As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Insert.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsyncrowcount_Insert)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' A delete needs both key values and the usual guard. Example: with anchor 12:00 and the
        ' server pair last edited 12:30, a normal delete changes nothing and reports 0; with
        ' @sync_force_write = 1 the pair is removed regardless.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactContactProducts WHERE ([ContactId] = @ContactId AND [Conta" & _
            "ctProductId] = @ContactProductId) AND (@sync_force_write = 1 OR ([LastEditDate] " & _
            "<= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Delete As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Delete.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsyncrowcount_Delete)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' As with contact types, the only values an update can change are the two timestamps of an
        ' existing pair, and only when the server copy is no newer than the last anchor or the
        ' write is forced.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactContactProducts SET [LastEditDate] = @LastEditDate, [CreationDa" & _
            "te] = @CreationDate WHERE ([ContactId] = @ContactId AND [ContactProductId] = @Co" & _
            "ntactProductId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_rece" & _
            "ived_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsyncrowcount_Update As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsyncrowcount_Update.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsyncrowcount_Update)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Looks up the pair in the products tombstone table so the runtime can see whether the
        ' server already removed it.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactId], [ContactProductId], [DeletionDate] FROM dbo.ContactContactPro" & _
            "ducts_Tombstone WHERE ([ContactId] = @ContactId AND [ContactProductId] = @Contac" & _
            "tProductId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the server's current row for the pair, matching the column list of the
        ' incremental selects.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactId], [ContactProductId], [LastEditDate], [CreationDate] FROM dbo.Co" & _
            "ntactContactProducts WHERE ([ContactId] = @ContactId AND [ContactProductId] = @C" & _
            "ontactProductId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Pairs whose CreationDate is after the last anchor and no later than the new anchor are
        ' sent as inserts. With anchors 08:00 and 09:00, a pair created at exactly 08:00 is
        ' excluded here because it belonged to the previous window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactId], [ContactProductId], [LastEditDate], [CreationDate] FROM dbo.C" & _
            "ontactContactProducts WHERE ([CreationDate] > @sync_last_received_anchor AND [Cr" & _
            "eationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Deleted pairs in the anchor window are read from the tombstone table, and only once the
        ' client has been initialized.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactId], [ContactProductId], [DeletionDate] FROM dbo.ContactContactPro" & _
            "ducts_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_rec" & _
            "eived_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' A pair created at 07:00 and edited at 08:30, with anchors 08:00 and 09:00, qualifies as
        ' an update. One created at 08:15 and edited at 08:45 fails CreationDate <= 08:00 and goes
        ' out only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactId], [ContactProductId], [LastEditDate], [CreationDate] FROM dbo.C" & _
            "ontactContactProducts WHERE ([LastEditDate] > @sync_last_received_anchor AND [La" & _
            "stEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_receiv" & _
            "ed_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Must equal the ContactContactProducts table name the client synchronizes.
        Me.TableName = "ContactContactProducts"
    End Sub
End Class
