Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class DecisionRolesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
		Me.InsertCommand.CommandText = "INSERT INTO dbo.DecisionRoles ([DecisionRoleId], [DecisionRole], [LastEditDate], [C"& _ 
			"reationDate]) VALUES (@DecisionRoleId, @DecisionRole, @LastEditDate, @CreationDa"& _ 
			"te) SET @sync_row_count = @@rowcount"
		Me.InsertCommand.CommandType = System.Data.CommandType.Text
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRoleId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRole", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.DecisionRoles WHERE ([DecisionRoleId] = @DecisionRoleId) AND (@sy"& _ 
			"nc_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_"& _ 
			"row_count = @@rowcount"
		Me.DeleteCommand.CommandType = System.Data.CommandType.Text
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRoleId", System.Data.SqlDbType.UniqueIdentifier))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
		Me.UpdateCommand.CommandText = "UPDATE dbo.DecisionRoles SET [DecisionRole] = @DecisionRole, [LastEditDate] = @La"& _ 
			"stEditDate, [CreationDate] = @CreationDate WHERE ([DecisionRoleId] = @DecisionRo"& _ 
			"leId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anch"& _ 
			"or)) SET @sync_row_count = @@rowcount"
		Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRole", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRoleId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [DecisionRoleId], [DeletionDate] FROM dbo.DecisionRoles_Tombstone WHERE (["& _ 
			"DecisionRoleId] = @DecisionRoleId)"
		Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRoleId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [DecisionRoleId], [DecisionRole], [LastEditDate], [CreationDate] FROM dbo.D"& _ 
			"ecisionRoles WHERE ([DecisionRoleId] = @DecisionRoleId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DecisionRoleId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [DecisionRoleId], [DecisionRole], [LastEditDate], [CreationDate] FROM dbo.D"& _ 
			"ecisionRoles WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDat"& _ 
			"e] <= @sync_new_received_anchor)"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [DecisionRoleId], [DeletionDate] FROM dbo.DecisionRoles_Tombstone WHERE (@"& _ 
			"sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Deleti"& _ 
			"onDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [DecisionRoleId], [DecisionRole], [LastEditDate], [CreationDate] FROM dbo.D"& _ 
			"ecisionRoles WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDat"& _ 
			"e] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_ancho"& _ 
			"r)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
		Me.TableName = "DecisionRoles"

    End Sub
	
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
End Class

Public Class SalesStagesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
		Me.InsertCommand.CommandText = "INSERT INTO dbo.SalesStages ([SalesStageId], [Name], [Description], [Order], [Pro"& _ 
			"bability], [Enabled], [IsLead], [IsWon], [IsLost], [IsNoDecition], [LastEditDate]"& _ 
			", [CreationDate]) VALUES (@SalesStageId, @Name, @Description, @Order, @Probabil"& _ 
			"ity, @Enabled, @IsLead, @IsWon, @IsLost, @IsNoDecition, @LastEditDate, @Creation"& _ 
			"Date) SET @sync_row_count = @@rowcount"
		Me.InsertCommand.CommandType = System.Data.CommandType.Text
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SalesStageId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Probability", System.Data.SqlDbType.Decimal))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsLead", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsWon", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsLost", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsNoDecition", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.SalesStages WHERE ([SalesStageId] = @SalesStageId) AND (@sync_for"& _ 
			"ce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_co"& _ 
			"unt = @@rowcount"
		Me.DeleteCommand.CommandType = System.Data.CommandType.Text
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SalesStageId", System.Data.SqlDbType.UniqueIdentifier))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
		Me.UpdateCommand.CommandText = "UPDATE dbo.SalesStages SET [Name] = @Name, [Description] = @Description, [Order] ="& _ 
			" @Order, [Probability] = @Probability, [Enabled] = @Enabled, [IsLead] = @IsLead,"& _ 
			" [IsWon] = @IsWon, [IsLost] = @IsLost, [IsNoDecition] = @IsNoDecition, [LastEdit"& _ 
			"Date] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([SalesStageId] = @S"& _ 
			"alesStageId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_receive"& _ 
			"d_anchor)) SET @sync_row_count = @@rowcount"
		Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Probability", System.Data.SqlDbType.Decimal))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsLead", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsWon", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsLost", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsNoDecition", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SalesStageId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [SalesStageId], [DeletionDate] FROM dbo.SalesStages_Tombstone WHERE ([Sale"& _ 
			"sStageId] = @SalesStageId)"
		Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SalesStageId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [SalesStageId], [Name], [Description], [Order], [Probability], [Enabled], ["& _ 
			"IsLead], [IsWon], [IsLost], [IsNoDecition], [LastEditDate], [CreationDate] FROM "& _ 
			"dbo.SalesStages WHERE ([SalesStageId] = @SalesStageId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SalesStageId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [SalesStageId], [Name], [Description], [Order], [Probability], [Enabled], ["& _ 
			"IsLead], [IsWon], [IsLost], [IsNoDecition], [LastEditDate], [CreationDate] FROM "& _ 
			"dbo.SalesStages WHERE ([CreationDate] > @sync_last_received_anchor AND [Creatio"& _ 
			"nDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [SalesStageId], [DeletionDate] FROM dbo.SalesStages_Tombstone WHERE (@sync_"& _ 
			"initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDat"& _ 
			"e] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [SalesStageId], [Name], [Description], [Order], [Probability], [Enabled], ["& _ 
			"IsLead], [IsWon], [IsLost], [IsNoDecition], [LastEditDate], [CreationDate] FROM "& _ 
			"dbo.SalesStages WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEdit"& _ 
			"Date] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_ancho"& _ 
			"r)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
		Me.TableName = "SalesStages"

    End Sub
	
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
End Class

Public Class ProcessTypesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
		Me.InsertCommand.CommandText = "INSERT INTO dbo.ProcessTypes ([ProcessTypeId], [Name], [Description], [Order], [E"& _ 
			"nabled], [LastEditDate], [CreationDate]) VALUES (@ProcessTypeId, @Name, @Descrip"& _ 
			"tion, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@ro"& _ 
			"wcount"
		Me.InsertCommand.CommandType = System.Data.CommandType.Text
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProcessTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.ProcessTypes WHERE ([ProcessTypeId] = @ProcessTypeId) AND (@sync_"& _ 
			"force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row"& _ 
			"_count = @@rowcount"
		Me.DeleteCommand.CommandType = System.Data.CommandType.Text
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProcessTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
		Me.UpdateCommand.CommandText = "UPDATE dbo.ProcessTypes SET [Name] = @Name, [Description] = @Description, [Order] ="& _ 
			" @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = "& _ 
			"@CreationDate WHERE ([ProcessTypeId] = @ProcessTypeId) AND (@sync_force_write = "& _ 
			"1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@row"& _ 
			"count"
		Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProcessTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ProcessTypeId], [DeletionDate] FROM dbo.ProcessTypes_Tombstone WHERE ([Pro"& _ 
			"cessTypeId] = @ProcessTypeId)"
		Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProcessTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ProcessTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate],"& _ 
			" [CreationDate] FROM dbo.ProcessTypes WHERE ([ProcessTypeId] = @ProcessTypeId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProcessTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ProcessTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate],"& _ 
			" [CreationDate] FROM dbo.ProcessTypes WHERE ([CreationDate] > @sync_last_receive"& _ 
			"d_anchor AND [CreationDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ProcessTypeId], [DeletionDate] FROM dbo.ProcessTypes_Tombstone WHERE (@syn"& _ 
			"c_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionD"& _ 
			"ate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
		Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ProcessTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate],"& _ 
			" [CreationDate] FROM dbo.ProcessTypes WHERE ([LastEditDate] > @sync_last_receiv"& _ 
			"ed_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= "& _ 
			"@sync_last_received_anchor)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub
	
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
		Me.TableName = "ProcessTypes"

    End Sub
	
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
End Class
