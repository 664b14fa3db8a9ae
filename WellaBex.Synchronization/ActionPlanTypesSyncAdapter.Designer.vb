Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server
Imports Microsoft.Synchronization.Data

Public Class ActionPlanTypesSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -- Insert Command
        Me.InsertCommand = New SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ActionPlanTypes ([ActionPlanTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES (@ActionPlanTypeId, @Name, @Description, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypes_InsertsyncostatusonActionPlanTypes As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypes_InsertsyncostatusonActionPlanTypes.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramActionPlanTypes_InsertsyncostatusonActionPlanTypes)


        ' -- Delete Command
        Me.DeleteCommand = New SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ActionPlanTypes WHERE ([ActionPlanTypeId] = @ActionPlanTypeId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypes_DeletesyncostatusonActionPlanTypes As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypes_DeletesyncostatusonActionPlanTypes.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramActionPlanTypes_DeletesyncostatusonActionPlanTypes)


        ' -- Update Command
        Me.UpdateCommand = New SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.ActionPlanTypes SET [Name] = @Name, [Description] = @Description, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([ActionPlanTypeId] = @ActionPlanTypeId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypes_UpdatesyncostatusonActionPlanTypes As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypes_UpdatesyncostatusonActionPlanTypes.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramActionPlanTypes_UpdatesyncostatusonActionPlanTypes)


        ' -- SelectConflictDeletedRows Command
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActionPlanTypeId], [DeletionDate] FROM dbo.ActionPlanTypes_Tombstone WHERE ([ActionPlanTypeId] = @ActionPlanTypeId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectConflictUpdatedRows Command
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ActionPlanTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypes WHERE ([ActionPlanTypeId] = @ActionPlanTypeId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectIncrementalInserts Command
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ActionPlanTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypes WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalDeletes Command
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActionPlanTypeId], [DeletionDate] FROM dbo.ActionPlanTypes_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalUpdates Command
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ActionPlanTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypes WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ActionPlanTypes"
    End Sub

End Class
