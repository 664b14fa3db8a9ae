' Builds the Sync Framework server adapter for dbo.Branches, with deletions read from
' dbo.Branches_Tombstone. It follows the same anchor scheme as AccountsSyncAdapter. CreationDate,
' LastEditDate and DeletionDate are compared against the framework's last and new received anchors
' to choose inserts, updates and deletes, and every write reports @sync_row_count. AccountId is an
' ordinary column copied by inserts and updates, while BranchId is the key for every command.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

Public Class BranchesSyncAdapter
    Inherits SyncAdapter


    ''' <summary>
    ''' Fills the command slots first and then the table name, so the adapter is complete as soon as
    ''' it is constructed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()


        ' Branches_InsertCommand
        Me.InsertCommand = New SqlCommand()
        ' Inserts use the client's BranchId and timestamps, so a branch created on the client
        ' keeps the same identity and CreationDate on the server.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Branches ([BranchId], [Name], [Address1], [Address2], [City], [St" & _
            "ate], [ZipCode], [Phone], [Primary], [AccountId], [LastEditDate], [CreationDate]" & _
            ", [Country], [CountryName]) VALUES (@BranchId, @Name, @Address1, @Address2, @Cit" & _
            "y, @State, @ZipCode, @Phone, @Primary, @AccountId, @LastEditDate, @CreationDate," & _
            " @Country, @CountryName) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@BranchId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Address1", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Address2", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@City", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@State", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ZipCode", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Phone", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Primary", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Country", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CountryName", SqlDbType.NVarChar))
        ' A value of 0 in this output after execution is the framework's signal that the insert
        ' did not apply, and it is handled as a conflict.
        Dim param As SqlParameter
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' Branches_DeleteCommand
        Me.DeleteCommand = New SqlCommand()
        ' Example: with a last anchor of 14:00, a server branch edited at 13:50 is deleted. One
        ' edited at 14:10 is left in place, and 0 rows come back unless @sync_force_write is 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Branches WHERE ([BranchId] = @BranchId) AND (@sync_force_write = 1" & _
            " OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowc" & _
            "ount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@BranchId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' Branches_UpdateCommand
        Me.UpdateCommand = New SqlCommand()
        ' Moving a branch to another account is an ordinary update here, since AccountId is set
        ' like any other column. The write is subject to the same LastEditDate guard as the
        ' delete.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Branches SET [Name] = @Name, [Address1] = @Address1, [Address2] = @Addr" & _
            "ess2, [City] = @City, [State] = @State, [ZipCode] = @ZipCode, [Phone] = @Phone, " & _
            "[Primary] = @Primary, [AccountId] = @AccountId, [LastEditDate] = @LastEditDate, " & _
            "[CreationDate] = @CreationDate, [Country] = @Country, [CountryName] = @CountryNa" & _
            "me WHERE ([BranchId] = @BranchId) AND (@sync_force_write = 1 OR ([LastEditDate] " & _
            "<= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Address1", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Address2", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@City", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@State", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ZipCode", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Phone", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Primary", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Country", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CountryName", SqlDbType.NVarChar))
        ' BranchId appears only in the WHERE clause. The anchor bound here is the last received
        ' one, so the guard catches server edits made since the client last downloaded.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@BranchId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' conflict commands
        ' SelectConflictDeletedRowsCommand
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' The framework runs this tombstone lookup by BranchId when a write reports 0 rows, to
        ' tell a row deleted on the server from one changed there.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [BranchId], [DeletionDate] FROM dbo.Branches_Tombstone WHERE ([BranchId] = " & _
            "@BranchId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@BranchId", SqlDbType.UniqueIdentifier))


        ' SelectConflictUpdatedRowsCommand
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the live server row, so a conflict can be reported together with the server's
        ' version.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [BranchId], [Name], [Address1], [Address2], [City], [State], [ZipCode], [Pho" & _
            "ne], [Primary], [AccountId], [LastEditDate], [CreationDate], [Country], [CountryN" & _
            "ame] FROM dbo.Branches WHERE ([BranchId] = @BranchId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@BranchId", SqlDbType.UniqueIdentifier))

        ' SelectIncrementalInsertsCommand
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' The window is exclusive at the last anchor and inclusive at the new one, so a branch
        ' created exactly on an anchor value is sent once, not twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [BranchId], [Name], [Address1], [Address2], [City], [State], [ZipCode], [Pho" & _
            "ne], [Primary], [AccountId], [LastEditDate], [CreationDate], [Country], [CountryN" & _
            "ame] FROM dbo.Branches WHERE ([CreationDate] > @sync_last_received_anchor AND [C" & _
            "reationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))


        ' SelectIncrementalDeletesCommand
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' Tombstones are skipped entirely while @sync_initialized is 0. After that, a deletion at
        ' 14:03 is sent when the anchors are 14:00 and 14:05.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [BranchId], [DeletionDate] FROM dbo.Branches_Tombstone WHERE (@sync_initial" & _
            "ized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @" & _
            "sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        ' SelectIncrementalUpdatesCommand
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' Rows created after the last anchor are excluded and left to the inserts query. Example:
        ' with anchors 14:00 and 14:05, a branch created at 13:00 and edited at 14:02 is an
        ' update, while one created at 14:01 and edited at 14:02 is an insert only.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [BranchId], [Name], [Address1], [Address2], [City], [State], [ZipCode], [Pho" & _
            "ne], [Primary], [AccountId], [LastEditDate], [CreationDate], [Country], [CountryN" & _
            "ame] FROM dbo.Branches WHERE ([LastEditDate] > @sync_last_received_anchor AND [La" & _
            "stEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_receive" & _
            "d_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

    ''' <summary>
    ''' Sets the client table name this adapter serves; it must match the name used for the sync
    ''' table on the client.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' set the properties for the adapter
        Me.TableName = "Branches"

    End Sub

End Class
