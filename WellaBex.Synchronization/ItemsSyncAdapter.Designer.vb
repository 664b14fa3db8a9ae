Public Class ItemsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Items ([ItemId], [Name], [Number], [Description], [UofM], [Cost]," & _
            " [Price], [Weight], [NotTax], [GroupId], [LastEditDate], [CreationDate], [Commis" & _
            "sionRate], [UnitQty], [UnitQtyModeID]) VALUES (@ItemId, @Name, @Number, @Descrip" & _
            "tion, @UofM, @Cost, @Price, @Weight, @NotTax, @GroupId, @LastEditDate, @CreationD" & _
            "ate, @CommissionRate, @UnitQty, @UnitQtyModeID) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Number", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UofM", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Weight", Global.System.Data.SqlDbType.Real))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NotTax", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CommissionRate", Global.System.Data.SqlDbType.Real))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UnitQty", Global.System.Data.SqlDbType.Real))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UnitQtyModeID", Global.System.Data.SqlDbType.Int))
        Dim storedprocparameter As System.Data.SqlClient.SqlParameter
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(storedprocparameter)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Items WHERE ([ItemId] = @ItemId) AND (@sync_force_write = 1 OR (" & _
            "[LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(storedprocparameter)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.Items SET [Name] = @Name, [Number] = @Number, [Description] = @Descrip" & _
            "tion, [UofM] = @UofM, [Cost] = @Cost, [Price] = @Price, [Weight] = @Weight, [Not" & _
            "Tax] = @NotTax, [GroupId] = @GroupId, [LastEditDate] = @LastEditDate, [CreationD" & _
            "ate] = @CreationDate, [CommissionRate] = @CommissionRate, [UnitQty] = @UnitQty, " & _
            "[UnitQtyModeID] = @UnitQtyModeID WHERE ([ItemId] = @ItemId) AND (@sync_force_wri" & _
            "te = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_co" & _
            "unt = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Number", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UofM", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Weight", Global.System.Data.SqlDbType.Real))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NotTax", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CommissionRate", Global.System.Data.SqlDbType.Real))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UnitQty", Global.System.Data.SqlDbType.Real))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UnitQtyModeID", Global.System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(storedprocparameter)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ItemId], [DeletionDate] FROM dbo.Items_Tombstone WHERE ([ItemId] = @ItemI" & _
            "d)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ItemId], [Name], [Number], [Description], [UofM], [Cost], [Price], [Weight" & _
            "], [NotTax], [GroupId], [LastEditDate], [CreationDate], [CommissionRate], [UnitQ" & _
            "ty], [UnitQtyModeID] FROM dbo.Items WHERE ([ItemId] = @ItemId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ItemId], [Name], [Number], [Description], [UofM], [Cost], [Price], [Weight" & _
            "], [NotTax], [GroupId], [LastEditDate], [CreationDate], [CommissionRate], [UnitQ" & _
            "ty], [UnitQtyModeID] FROM dbo.Items WHERE ([CreationDate] > @sync_last_received_" & _
            "anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ItemId], [DeletionDate] FROM dbo.Items_Tombstone WHERE (@sync_initialized" & _
            " = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync" & _
            "_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ItemId], [Name], [Number], [Description], [UofM], [Cost], [Price], [Weight" & _
            "], [NotTax], [GroupId], [LastEditDate], [CreationDate], [CommissionRate], [UnitQ" & _
            "ty], [UnitQtyModeID] FROM dbo.Items WHERE ([LastEditDate] > @sync_last_received_" & _
            "anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sy" & _
            "nc_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        Me.TableName = "Items"
    End Sub
End Class
