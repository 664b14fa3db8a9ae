Public Class AccountDetailDataSyncAdapter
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
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountDetailData ([AccountDetailDataId], [AccountDetailFieldI"& _
            "d], [AccountId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericDa"& _
            "ta], [Notes], [DetailsStamp]) VALUES (@AccountDetailDataId, @AccountDetailField"& _
            "Id, @AccountId, @Data, @LastEditDate, @CreationDate, @DateData, @NumericData, @"& _
            "Notes, @DetailsStamp) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailDataId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Data", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DateData", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NumericData", Global.System.Data.SqlDbType.Decimal))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Notes", Global.System.Data.SqlDbType.NText))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_InsertCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_InsertCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param_sync_row_count_InsertCommand)

        '
        'DeleteCommand
        '
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountDetailData WHERE ([AccountDetailDataId] = @AccountDetailD"& _
            "ataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anch"& _
            "or)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailDataId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_DeleteCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_DeleteCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param_sync_row_count_DeleteCommand)

        '
        'UpdateCommand
        '
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountDetailData SET [AccountDetailFieldId] = @AccountDetailFieldId,"& _
            " [AccountId] = @AccountId, [Data] = @Data, [LastEditDate] = @LastEditDate, [Crea"& _
            "tionDate] = @CreationDate, [DateData] = @DateData, [NumericData] = @NumericData,"& _
            " [Notes] = @Notes, [DetailsStamp] = @DetailsStamp WHERE ([AccountDetailDataId] ="& _
            " @AccountDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_la"& _
            "st_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Data", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DateData", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NumericData", Global.System.Data.SqlDbType.Decimal))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Notes", Global.System.Data.SqlDbType.NText))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailDataId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param_sync_row_count_UpdateCommand As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param_sync_row_count_UpdateCommand.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param_sync_row_count_UpdateCommand)

        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountDetailDataId], [DeletionDate] FROM dbo.AccountDetailData_Tombstone"& _
            " WHERE ([AccountDetailDataId] = @AccountDetailDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailDataId", Global.System.Data.SqlDbType.UniqueIdentifier))

        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountDetailDataId], [AccountDetailFieldId], [AccountId], [Data], [Last"& _
            "EditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FR"& _
            "OM dbo.AccountDetailData WHERE ([AccountDetailDataId] = @AccountDetailDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountDetailDataId", Global.System.Data.SqlDbType.UniqueIdentifier))

        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountDetailDataId], [AccountDetailFieldId], [AccountId], [Data], [LastE"& _
            "ditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FRO"& _
            "M dbo.AccountDetailData WHERE ([CreationDate] > @sync_last_received_anchor AND ["& _
            "CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))

        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountDetailDataId], [DeletionDate] FROM dbo.AccountDetailData_Tombstone"& _
            " WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AN"& _
            "D [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))

        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountDetailDataId], [AccountDetailFieldId], [AccountId], [Data], [LastE"& _
            "ditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FRO"& _
            "M dbo.AccountDetailData WHERE ([LastEditDate] > @sync_last_received_anchor AND ["& _
            "LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_rece"& _
            "ived_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "AccountDetailData"
    End Sub
End Class
