' Builds a server-side SyncAdapter for AccountGroups, a link table keyed by the pair GroupId and
' AccountId. The constructor fills the inherited command slots with parameterised SQL and then
' sets TableName, so the adapter is complete once it is created. The three incremental selects
' split server changes into inserts, updates and deletes by testing CreationDate, LastEditDate and
' the tombstone's DeletionDate against the window between the last and new received anchors. The
' write commands return @sync_row_count. Update and delete write only when the server row is
' unchanged since the last anchor, or when a forced write is asked for.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server


Public Class AccountGroupsSyncAdapter
    Inherits SyncAdapter


#Region " Constructor "

    ''' <summary>
    ''' Both setup steps run here, so each new instance carries its full command set and table name
    ''' without any further calls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region


#Region " Command Initialization "

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this setup. Parameters are added without
    ''' values; SqlClient binds them by name when each row is applied, so their order in the
    ''' collection need not follow the SQL text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeCommands()

        '
        'InsertCommand
        '
        Me.InsertCommand = New SqlCommand()
        ' The insert has no anchor guard, so the pair is written with whatever LastEditDate and
        ' CreationDate arrive. @@rowcount is copied straight after the statement, and that count
        ' is how the framework learns whether the row was applied.
        InsertCommand.CommandText = "INSERT INTO dbo.AccountGroups ([GroupId], [AccountId], [LastEditDate], [Creation" & _
            "Date]) VALUES (@GroupId, @AccountId, @LastEditDate, @CreationDate) SET @sync_row" & _
            "_count = @@rowcount"
        InsertCommand.CommandType = CommandType.Text
        InsertCommand.Parameters.Add(New SqlParameter("@GroupId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Output direction lets the count set inside the SQL be read back after execution. As an
        ' input parameter its value would never come back.
        Dim paramAccountGroupsInsertRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountGroupsInsertRowCount.Direction = ParameterDirection.Output
        InsertCommand.Parameters.Add(paramAccountGroupsInsertRowCount)

        '
        'DeleteCommand
        '
        Me.DeleteCommand = New SqlCommand()
        ' Deletes by the composite key, but only when @sync_force_write is 1 or the server row's
        ' LastEditDate is not after the last received anchor. Example: the anchor is 10:00, the
        ' server row was edited at 10:03 and force is 0. No row matches, @sync_row_count is 0, and
        ' the sync framework treats that as a conflict and falls back to the SelectConflict
        ' commands.
        DeleteCommand.CommandText = "DELETE FROM dbo.AccountGroups WHERE ([GroupId] = @GroupId AND [AccountId] = @Acco" & _
            "untId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_ancho" & _
            "r)) SET @sync_row_count = @@rowcount"
        DeleteCommand.CommandType = CommandType.Text
        DeleteCommand.Parameters.Add(New SqlParameter("@GroupId", SqlDbType.UniqueIdentifier))
        DeleteCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountGroupsDeleteRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountGroupsDeleteRowCount.Direction = ParameterDirection.Output
        DeleteCommand.Parameters.Add(paramAccountGroupsDeleteRowCount)

        '
        'UpdateCommand
        '
        Me.UpdateCommand = New SqlCommand()
        ' Only the two date columns are set. GroupId and AccountId appear only in WHERE, so an
        ' update can never re-point a membership to another group or account. The guard is the
        ' same one the delete uses.
        UpdateCommand.CommandText = "UPDATE dbo.AccountGroups SET [LastEditDate] = @LastEditDate, [CreationDate] = @Cr" & _
            "eationDate WHERE ([GroupId] = @GroupId AND [AccountId] = @AccountId) AND (@sync_f" & _
            "orce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_" & _
            "count = @@rowcount"
        UpdateCommand.CommandType = CommandType.Text
        UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@GroupId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountGroupsUpdateRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountGroupsUpdateRowCount.Direction = ParameterDirection.Output
        UpdateCommand.Parameters.Add(paramAccountGroupsUpdateRowCount)

        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Used after a write reports zero rows, to learn whether the pair has already been deleted
        ' on the server and when.
        SelectConflictDeletedRowsCommand.CommandText = "SELECT [GroupId], [AccountId], [DeletionDate] FROM dbo.AccountGroups_Tombstone WH" & _
            "ERE ([GroupId] = @GroupId AND [AccountId] = @AccountId)"
        SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@GroupId", SqlDbType.UniqueIdentifier))
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))

        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the current server version of the pair, so it can be set against the incoming
        ' row when a conflict is resolved.
        SelectConflictUpdatedRowsCommand.CommandText = "SELECT [GroupId], [AccountId], [LastEditDate], [CreationDate] FROM dbo.AccountGrou" & _
            "ps WHERE ([GroupId] = @GroupId AND [AccountId] = @AccountId)"
        SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@GroupId", SqlDbType.UniqueIdentifier))
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))

        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' The window is open at the bottom and closed at the top. Example: last = 10:00 and new =
        ' 10:05. A pair created at 10:05 goes out now, while one created at exactly 10:00 went out
        ' in the earlier window that ended at 10:00, so no row is sent twice.
        SelectIncrementalInsertsCommand.CommandText = "SELECT [GroupId], [AccountId], [LastEditDate], [CreationDate] FROM dbo.AccountGrou" & _
            "ps WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync" & _
            "_new_received_anchor)"
        SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' When @sync_initialized is 0 the WHERE is false, and no deletes are sent to a client that
        ' has never synchronized. Otherwise tombstones dated inside the same window are returned.
        SelectIncrementalDeletesCommand.CommandText = "SELECT [GroupId], [AccountId], [DeletionDate] FROM dbo.AccountGroups_Tombstone WHE" & _
            "RE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [De" & _
            "letionDate] <= @sync_new_received_anchor)"
        SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' The clause CreationDate <= last anchor keeps out rows created in this window, because
        ' the inserts query already sends them. Example window 10:00–10:05: a pair created at
        ' 10:02 and edited at 10:04 goes out only as an insert, and one created at 09:00 and
        ' edited at 10:03 goes out as an update.
        SelectIncrementalUpdatesCommand.CommandText = "SELECT [GroupId], [AccountId], [LastEditDate], [CreationDate] FROM dbo.AccountGrou" & _
            "ps WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync" & _
            "_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

#End Region


#Region " Adapter Property Setup "

    ''' <summary>
    ''' The sync framework matches the commands above to rows by this table name.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()

        '
        'AdapterProperties
        '
        Me.TableName = "AccountGroups"
    End Sub

#End Region

End Class
