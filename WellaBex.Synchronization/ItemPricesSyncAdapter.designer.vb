Public Class ItemPricesSyncAdapter
Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    Public Sub New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()

        '
        'InsertCommand
        '
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ItemPrices ([ItemID], [PriceLevelID], [Price], [LastEditDate], ["& _
            "CreationDate]) VALUES (@ItemID, @PriceLevelID, @Price, @LastEditDate, @CreationD"& _
            "ate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ItemID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PriceLevelID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Price", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_InsertCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_InsertCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param_sync_row_count_InsertCommand)

        '
        'DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ItemPrices WHERE ([ItemID] = @ItemID AND [PriceLevelID] = @Price"& _
            "LevelID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_an"& _
            "chor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ItemID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PriceLevelID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_DeleteCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_DeleteCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param_sync_row_count_DeleteCommand)

        '
        'UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.ItemPrices SET [LastEditDate] = @LastEditDate, [Price] = @Price WHERE"& _
            " ([ItemID] = @ItemID AND [PriceLevelID] = @PriceLevelID) AND (@sync_force_write "& _
            "= 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@"& _
            "rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ItemID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PriceLevelID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Price", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_UpdateCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_UpdateCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param_sync_row_count_UpdateCommand)

        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ItemID], [PriceLevelID], [DeletionDate] FROM dbo.ItemPrices_Tombstone WH"& _
            "ERE ([ItemID] = @ItemID AND [PriceLevelID] = @PriceLevelID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ItemID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PriceLevelID", Global.System.Data.SqlDbType.UniqueIdentifier))

        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ItemID], [PriceLevelID], [Price], [LastEditDate], [CreationDate] FROM dbo"& _
            ".ItemPrices WHERE ([ItemID] = @ItemID AND [PriceLevelID] = @PriceLevelID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ItemID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PriceLevelID", Global.System.Data.SqlDbType.UniqueIdentifier))

        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ItemID], [PriceLevelID], [Price], [LastEditDate], [CreationDate] FROM dbo"& _
            ".ItemPrices WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate"& _
            "] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))

        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ItemID], [PriceLevelID], [DeletionDate] FROM dbo.ItemPrices_Tombstone WHE"& _
            "RE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [D"& _
            "eletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))

        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ItemID], [PriceLevelID], [Price], [LastEditDate], [CreationDate] FROM dbo"& _
            ".ItemPrices WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate"& _
            "] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor"& _
            ")"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ItemPrices"
    End Sub
End Class
