' Builds a Sync Framework server adapter that moves rows of dbo.Accounts, and the deletions
' recorded in dbo.Accounts_Tombstone, between server and client. The constructor fills every
' command slot of the base SyncAdapter and then sets the table name that ties the adapter to the
' client table. Change detection is purely timestamp based: CreationDate picks new rows,
' LastEditDate picks edits, and DeletionDate in the tombstone table picks removals. Each is
' bounded by the framework's last and new received anchors. Writes are guarded by the same last
' anchor and report @sync_row_count, so the framework can tell an applied change from a conflict.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

Public Class AccountsSyncAdapter
    Inherits SyncAdapter


    ''' <summary>
    ''' Commands are built before the table name is set, and both must be in place before the
    ''' adapter takes part in a synchronization session.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' Parameters are created without values; at select or apply time the framework binds them by
    ''' name, data parameters from the row's columns and the sync_ names from its own session
    ''' variables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()


        ' Accounts_InsertCommand
        Me.InsertCommand = New SqlCommand()
        ' The client's AccountId and timestamps are inserted as sent, so the server keeps the
        ' client's CreationDate and LastEditDate; @@rowcount is copied out so an insert that
        ' affects nothing reports 0.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Accounts ([AccountId], [Name], [CompanyPhone], [Description], [Ow" & _
            "nershipId], [IndustryId], [ParentId], [OwnerId], [IsPrivate], [Website], [LastEdi" & _
            "tDate], [CreationDate], [Country], [CoreName], [BranchName], [CountryName], [Det" & _
            "ailsStamp], [HasShippingAddress], [FormID], [LeadID], [LeadSourceID]) VALUES (@Ac" & _
            "countId, @Name, @CompanyPhone, @Description, @OwnershipId, @IndustryId, @ParentId" & _
            ", @OwnerId, @IsPrivate, @Website, @LastEditDate, @CreationDate, @Country, @CoreNa" & _
            "me, @BranchName, @CountryName, @DetailsStamp, @HasShippingAddress, @FormID, @Lead" & _
            "ID, @LeadSourceID) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CompanyPhone", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnershipId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@IndustryId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ParentId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@IsPrivate", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Website", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Country", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CoreName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@BranchName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CountryName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@HasShippingAddress", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@FormID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LeadID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LeadSourceID", SqlDbType.UniqueIdentifier))
        ' This must be an output parameter, because a value of 0 after execution is what the
        ' framework treats as a conflict rather than a success.
        Dim param As SqlParameter
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' Accounts_DeleteCommand
        Me.DeleteCommand = New SqlCommand()
        ' Deletes only when the server row has not been edited since the last received anchor, or
        ' when conflict resolution forces the write. Example: with a last anchor of 10:05, a row
        ' whose LastEditDate is 10:07 and @sync_force_write 0 gives 0 rows, so the framework
        ' raises a conflict instead of discarding the newer server edit.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Accounts WHERE ([AccountId] = @AccountId) AND (@sync_force_write " & _
            "= 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@r" & _
            "owcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' Accounts_UpdateCommand
        Me.UpdateCommand = New SqlCommand()
        ' Uses the same guard as the delete: every non-key column is overwritten, CreationDate
        ' included, but only if LastEditDate has not moved past the last anchor or the write is
        ' forced.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Accounts SET [Name] = @Name, [CompanyPhone] = @CompanyPhone, [Descripti" & _
            "on] = @Description, [OwnershipId] = @OwnershipId, [IndustryId] = @IndustryId, [Pa" & _
            "rentId] = @ParentId, [OwnerId] = @OwnerId, [IsPrivate] = @IsPrivate, [Website] =" & _
            " @Website, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Count" & _
            "ry] = @Country, [CoreName] = @CoreName, [BranchName] = @BranchName, [CountryName]" & _
            " = @CountryName, [DetailsStamp] = @DetailsStamp, [HasShippingAddress] = @HasShipp" & _
            "ingAddress, [FormID] = @FormID, [LeadID] = @LeadID, [LeadSourceID] = @LeadSourceI" & _
            "D WHERE ([AccountId] = @AccountId) AND (@sync_force_write = 1 OR ([LastEditDate] " & _
            "<= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CompanyPhone", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnershipId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@IndustryId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ParentId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@IsPrivate", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Website", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Country", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CoreName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@BranchName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CountryName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@HasShippingAddress", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@FormID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LeadID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LeadSourceID", SqlDbType.UniqueIdentifier))
        ' The key and sync parameters come last; SqlClient matches parameters by name, so this
        ' order does not have to follow the SQL text.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' conflict commands
        ' SelectConflictDeletedRowsCommand
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' On a conflict the framework fetches the tombstone for one AccountId, which shows whether
        ' the server has already deleted the row the client is changing.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountId], [DeletionDate] FROM dbo.Accounts_Tombstone WHERE ([AccountId] " & _
            "= @AccountId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))


        ' SelectConflictUpdatedRowsCommand
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the current server row for conflict handling. Its column list matches the
        ' incremental selects, including AccountNumber, which the insert and update commands do
        ' not write.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountId], [Name], [CompanyPhone], [Description], [OwnershipId], [Industry" & _
            "Id], [ParentId], [OwnerId], [IsPrivate], [Website], [LastEditDate], [CreationDate" & _
            "], [Country], [CoreName], [BranchName], [CountryName], [DetailsStamp], [HasShippi" & _
            "ngAddress], [FormID], [LeadID], [LeadSourceID], [AccountNumber] FROM dbo.Account" & _
            "s WHERE ([AccountId] = @AccountId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))

        ' SelectIncrementalInsertsCommand
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' New rows are those created inside the half-open window (last anchor, new anchor].
        ' Example: with last 10:00 and new 10:05, a row created at 10:05 is included, while one
        ' created at 10:00 belonged to the previous session.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountId], [Name], [CompanyPhone], [Description], [OwnershipId], [Industry" & _
            "Id], [ParentId], [OwnerId], [IsPrivate], [Website], [LastEditDate], [CreationDate" & _
            "], [Country], [CoreName], [BranchName], [CountryName], [DetailsStamp], [HasShippi" & _
            "ngAddress], [FormID], [LeadID], [LeadSourceID], [AccountNumber] FROM dbo.Account" & _
            "s WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync" & _
            "_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))


        ' SelectIncrementalDeletesCommand
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' @sync_initialized is 0 on a client's first synchronization. That makes the WHERE false
        ' and returns no tombstones, because a client that has only just received the table has
        ' nothing to remove.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountId], [DeletionDate] FROM dbo.Accounts_Tombstone WHERE (@sync_initia" & _
            "lized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= " & _
            "@sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        ' SelectIncrementalUpdatesCommand
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' The CreationDate <= last anchor test keeps a row from being sent as both an insert and
        ' an update. Example: with last 10:00 and new 10:05, a row created at 10:02 and edited at
        ' 10:04 comes only from the inserts query, while a row created at 09:00 and edited at
        ' 10:04 comes from here.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountId], [Name], [CompanyPhone], [Description], [OwnershipId], [Industry" & _
            "Id], [ParentId], [OwnerId], [IsPrivate], [Website], [LastEditDate], [CreationDate" & _
            "], [Country], [CoreName], [BranchName], [CountryName], [DetailsStamp], [HasShippi" & _
            "ngAddress], [FormID], [LeadID], [LeadSourceID], [AccountNumber] FROM dbo.Account" & _
            "s WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync" & _
            "_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

    ''' <summary>
    ''' TableName names the client-side table these commands feed; the framework matches it to the
    ''' sync table of the same name.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' set the properties for the adapter
        Me.TableName = "Accounts"

    End Sub

End Class
