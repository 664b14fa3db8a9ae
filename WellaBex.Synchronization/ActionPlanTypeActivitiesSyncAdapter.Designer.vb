Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server
Imports Microsoft.Synchronization.Data

Public Class ActionPlanTypeActivitiesSyncAdapter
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
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ActionPlanTypeActivities ([ActionPlanTypeActivityId], [ActionPlanTypeId], [ActivityTypeId], [AssignedToId], [Regarding], [StartAfterDays], [DueAfterDays], [LastEditDate], [CreationDate]) VALUES (@ActionPlanTypeActivityId, @ActionPlanTypeId, @ActivityTypeId, @AssignedToId, @Regarding, @StartAfterDays, @DueAfterDays, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeActivityId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AssignedToId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Regarding", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@StartAfterDays", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DueAfterDays", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypeActivities_InsertsyncostatusonActionPlanTypeActivities As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypeActivities_InsertsyncostatusonActionPlanTypeActivities.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramActionPlanTypeActivities_InsertsyncostatusonActionPlanTypeActivities)


        ' -- Delete Command
        Me.DeleteCommand = New SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ActionPlanTypeActivities WHERE ([ActionPlanTypeActivityId] = @ActionPlanTypeActivityId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeActivityId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypeActivities_DeletesyncostatusonActionPlanTypeActivities As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypeActivities_DeletesyncostatusonActionPlanTypeActivities.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramActionPlanTypeActivities_DeletesyncostatusonActionPlanTypeActivities)


        ' -- Update Command
        Me.UpdateCommand = New SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.ActionPlanTypeActivities SET [ActionPlanTypeId] = @ActionPlanTypeId, [ActivityTypeId] = @ActivityTypeId, [AssignedToId] = @AssignedToId, [Regarding] = @Regarding, [StartAfterDays] = @StartAfterDays, [DueAfterDays] = @DueAfterDays, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([ActionPlanTypeActivityId] = @ActionPlanTypeActivityId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AssignedToId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Regarding", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@StartAfterDays", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DueAfterDays", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeActivityId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramActionPlanTypeActivities_UpdatesyncostatusonActionPlanTypeActivities As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramActionPlanTypeActivities_UpdatesyncostatusonActionPlanTypeActivities.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramActionPlanTypeActivities_UpdatesyncostatusonActionPlanTypeActivities)


        ' -- SelectConflictDeletedRows Command
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActionPlanTypeActivityId], [DeletionDate] FROM dbo.ActionPlanTypeActivities_Tombstone WHERE ([ActionPlanTypeActivityId] = @ActionPlanTypeActivityId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeActivityId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectConflictUpdatedRows Command
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ActionPlanTypeActivityId], [ActionPlanTypeId], [ActivityTypeId], [AssignedToId], [Regarding], [StartAfterDays], [DueAfterDays], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypeActivities WHERE ([ActionPlanTypeActivityId] = @ActionPlanTypeActivityId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ActionPlanTypeActivityId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectIncrementalInserts Command
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ActionPlanTypeActivityId], [ActionPlanTypeId], [ActivityTypeId], [AssignedToId], [Regarding], [StartAfterDays], [DueAfterDays], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypeActivities WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalDeletes Command
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActionPlanTypeActivityId], [DeletionDate] FROM dbo.ActionPlanTypeActivities_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalUpdates Command
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ActionPlanTypeActivityId], [ActionPlanTypeId], [ActivityTypeId], [AssignedToId], [Regarding], [StartAfterDays], [DueAfterDays], [LastEditDate], [CreationDate] FROM dbo.ActionPlanTypeActivities WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ActionPlanTypeActivities"
    End Sub

End Class
