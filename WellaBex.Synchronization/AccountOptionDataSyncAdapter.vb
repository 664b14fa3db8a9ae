' Builds a server-side SyncAdapter for AccountOptionData, whose rows hold a Data value for one
' option field on one account, keyed by AccountOptionDataId. The constructor first creates the
' full set of parameterised commands on the inherited SyncAdapter, then names the table. Outgoing
' changes are split by comparing CreationDate, LastEditDate and the tombstone's DeletionDate with
' the last and new received anchors. Incoming updates and deletes are applied only if the server
' row has not been edited since the last anchor or the write is forced, and the @sync_row_count
' each write returns tells the framework whether a conflict occurred.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server


Public Class AccountOptionDataSyncAdapter
    Inherits SyncAdapter


#Region " Constructor "

    ''' <summary>
    ''' Commands are built first, then the table name is set, so a new instance is fully configured
    ''' before it is returned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region


#Region " Command Initialization "

    ''' <summary>
    ''' The debugger skips this setup because of DebuggerNonUserCode. Parameters carry no values
    ''' here and are matched by name to each row's columns when changes are applied.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeCommands()

        '
        'InsertCommand
        '
        Me.InsertCommand = New SqlCommand()
        ' Inserts are not filtered by anchor, so all six incoming column values are stored
        ' unchanged. @@rowcount is read in the same batch immediately afterwards, so it reflects
        ' this INSERT.
        InsertCommand.CommandText = "INSERT INTO dbo.AccountOptionData ([AccountOptionDataId], [AccountOptionFieldId], [" & _
            "AccountId], [Data], [LastEditDate], [CreationDate]) VALUES (@AccountOptionDataId" & _
            ", @AccountOptionFieldId, @AccountId, @Data, @LastEditDate, @CreationDate) SET @s" & _
            "ync_row_count = @@rowcount"
        InsertCommand.CommandType = CommandType.Text
        InsertCommand.Parameters.Add(New SqlParameter("@AccountOptionDataId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@AccountOptionFieldId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        ' No size is set for @Data, so its length follows the value supplied for each row.
        InsertCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Declared as Output so the count set inside the batch can be read back. The framework
        ' inspects this count after the command runs.
        Dim paramAccountOptionDatasInsertRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountOptionDatasInsertRowCount.Direction = ParameterDirection.Output
        InsertCommand.Parameters.Add(paramAccountOptionDatasInsertRowCount)

        '
        'DeleteCommand
        '
        Me.DeleteCommand = New SqlCommand()
        ' Deletes only if forced, or if the server row's LastEditDate is no later than the last
        ' received anchor. Example: anchor 14:00 and a server edit at 14:20 means nothing is
        ' deleted, the count is 0 and a conflict is reported. A server edit at 13:50 means the row
        ' is removed and the count is 1.
        DeleteCommand.CommandText = "DELETE FROM dbo.AccountOptionData WHERE ([AccountOptionDataId] = @AccountOptionDa" & _
            "taId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_ancho" & _
            "r)) SET @sync_row_count = @@rowcount"
        DeleteCommand.CommandType = CommandType.Text
        DeleteCommand.Parameters.Add(New SqlParameter("@AccountOptionDataId", SqlDbType.UniqueIdentifier))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountOptionDatasDeleteRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountOptionDatasDeleteRowCount.Direction = ParameterDirection.Output
        DeleteCommand.Parameters.Add(paramAccountOptionDatasDeleteRowCount)

        '
        'UpdateCommand
        '
        Me.UpdateCommand = New SqlCommand()
        ' All non-key columns are replaced, so an update can attach the value to a different field
        ' or account. Only AccountOptionDataId identifies the row, under the same force/anchor
        ' guard the delete uses.
        UpdateCommand.CommandText = "UPDATE dbo.AccountOptionData SET [AccountOptionFieldId] = @AccountOptionFieldId, " & _
            "[AccountId] = @AccountId, [Data] = @Data, [LastEditDate] = @LastEditDate, [Creati" & _
            "onDate] = @CreationDate WHERE ([AccountOptionDataId] = @AccountOptionDataId) AND " & _
            "(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sy" & _
            "nc_row_count = @@rowcount"
        UpdateCommand.CommandType = CommandType.Text
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountOptionFieldId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountOptionDataId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        ' A count of 0 here means the guard blocked the update or the row no longer exists, and
        ' the framework then uses the conflict selects to tell which.
        Dim paramAccountOptionDatasUpdateRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountOptionDatasUpdateRowCount.Direction = ParameterDirection.Output
        UpdateCommand.Parameters.Add(paramAccountOptionDatasUpdateRowCount)

        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Reports whether this row was deleted on the server, with its DeletionDate, for use in
        ' conflict handling.
        SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountOptionDataId], [DeletionDate] FROM dbo.AccountOptionData_Tombstone " & _
            "WHERE ([AccountOptionDataId] = @AccountOptionDataId)"
        SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountOptionDataId", SqlDbType.UniqueIdentifier))

        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the live server row, so the framework can compare it with the version that
        ' failed to apply.
        SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountOptionDataId], [AccountOptionFieldId], [AccountId], [Data], [LastEd" & _
            "itDate], [CreationDate] FROM dbo.AccountOptionData WHERE ([AccountOptionDataId] " & _
            "= @AccountOptionDataId)"
        SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountOptionDataId", SqlDbType.UniqueIdentifier))

        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' New rows fall in the window when CreationDate is after the last anchor and at or before
        ' the new one. Example: with last = 14:00 and new = 14:30, a row created at 14:30 is sent
        ' now and one created at 14:00 was sent the time before.
        SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountOptionDataId], [AccountOptionFieldId], [AccountId], [Data], [LastEd" & _
            "itDate], [CreationDate] FROM dbo.AccountOptionData WHERE ([CreationDate] > @sync_" & _
            "last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' Gated on @sync_initialized = 1, so a client's first synchronization gets no deletes.
        ' Later sessions receive the tombstones dated in the window.
        SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountOptionDataId], [DeletionDate] FROM dbo.AccountOptionData_Tombstone " & _
            "WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND" & _
            " [DeletionDate] <= @sync_new_received_anchor)"
        SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' The clause CreationDate <= last anchor leaves rows created in this window to the inserts
        ' query, so each changed row goes out only once. Example window 14:00–14:30: created 13:00
        ' and edited 14:10 is an update; created 14:05 and edited 14:10 is only an insert.
        SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountOptionDataId], [AccountOptionFieldId], [AccountId], [Data], [LastEd" & _
            "itDate], [CreationDate] FROM dbo.AccountOptionData WHERE ([LastEditDate] > @sync" & _
            "_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [Creati" & _
            "onDate] <= @sync_last_received_anchor)"
        SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

#End Region


#Region " Adapter Property Setup "

    ''' <summary>
    ''' The name set here is what the framework uses to pair AccountOptionData rows with these
    ''' commands.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()

        '
        'AdapterProperties
        '
        Me.TableName = "AccountOptionData"
    End Sub

#End Region

End Class
