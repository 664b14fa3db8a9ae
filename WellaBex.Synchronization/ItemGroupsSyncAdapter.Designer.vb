Public Class ItemGroupsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ItemGroups ([ItemGroupId], [ParentId], [Group], [LastEditDate], " & _
            "[CreationDate]) VALUES (@ItemGroupId, @ParentId, @Group, @LastEditDate, @Creatio" & _
            "nDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemGroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Group", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Dim storedprocparameter As System.Data.SqlClient.SqlParameter
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(storedprocparameter)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ItemGroups WHERE ([ItemGroupId] = @ItemGroupId) AND (@sync_force" & _
            "_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_co" & _
            "unt = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemGroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(storedprocparameter)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.ItemGroups SET [ParentId] = @ParentId, [Group] = @Group, [LastEditDat" & _
            "e] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([ItemGroupId] = @ItemG" & _
            "roupId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anc" & _
            "hor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Group", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemGroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        storedprocparameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        storedprocparameter.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(storedprocparameter)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ItemGroupId], [DeletionDate] FROM dbo.ItemGroups_Tombstone WHERE ([ItemGr" & _
            "oupId] = @ItemGroupId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemGroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ItemGroupId], [ParentId], [Group], [LastEditDate], [CreationDate] FROM dbo" & _
            ".ItemGroups WHERE ([ItemGroupId] = @ItemGroupId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemGroupId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ItemGroupId], [ParentId], [Group], [LastEditDate], [CreationDate] FROM dbo" & _
            ".ItemGroups WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate" & _
            "] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ItemGroupId], [DeletionDate] FROM dbo.ItemGroups_Tombstone WHERE (@sync_i" & _
            "nitialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate" & _
            "] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ItemGroupId], [ParentId], [Group], [LastEditDate], [CreationDate] FROM dbo" & _
            ".ItemGroups WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate" & _
            "] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor" & _
            ")"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ItemGroups"
    End Sub
End Class
