Imports Microsoft.Synchronization.Data.Server
Imports Microsoft.Synchronization.Data
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class ActivitiesSyncAdapter
    Inherits SyncAdapter

    #Region " Constructor "
    ''' <summary>
    ''' Builds the commands and then sets the table name, so a new instance is complete without any
    ''' further setup.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub
    #End Region

    #Region " Methods "
    ''' <summary>
    ''' The debugger attribute makes step-through debugging skip this method, as it does the
    ''' table-name method below.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -- InsertCommand
        Me.InsertCommand = New SqlCommand
        ' Upload path for rows created on the client. The parameters are named after the table
        ' columns so the framework can fill them from the uploaded row, and @@rowcount is copied
        ' into the output parameter so a failed insert shows up as zero.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Activities ([ActivityId], [ContactId], [ActivityTypeId], [Description], [Notes], [StartDate], [CompletedDate], [Owner], [Status], [LastEditDate], [CreationDate], [UsedCoord], [SourceObjectID], [SourceObjectTypeID], [CaseID], [CampaignId]) VALUES (@ActivityId, @ContactId, @ActivityTypeId, @Description, @Notes, @StartDate, @CompletedDate, @Owner, @Status, @LastEditDate, @CreationDate, @UsedCoord, @SourceObjectID, @SourceObjectTypeID, @CaseID, @CampaignId) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActivityId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@StartDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CompletedDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Owner", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Status", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UsedCoord", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@SourceObjectID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@SourceObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CaseID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CampaignId", SqlDbType.UniqueIdentifier))
        ' The framework reads this output after execution and treats a value of 0 as a conflict
        ' rather than a success.
        Dim param As New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' -- DeleteCommand
        Me.DeleteCommand = New SqlCommand
        ' A client deletion is applied only when the server row has not been edited since the
        ' client's last download, or when a conflict is retried with @sync_force_write set to 1.
        ' Example: with a last received anchor of 10:00 and a server LastEditDate of 10:20, no row
        ' matches, so @sync_row_count becomes 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Activities WHERE ([ActivityId] = @ActivityId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ActivityId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' -- UpdateCommand
        Me.UpdateCommand = New SqlCommand
        ' Uses the same guard as the delete: a client edit overwrites the server row only if its
        ' LastEditDate is at or before the last received anchor. Otherwise no row changes and the
        ' zero row count is reported as a conflict.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Activities SET [ContactId] = @ContactId, [ActivityTypeId] = @ActivityTypeId, [Description] = @Description, [Notes] = @Notes, [StartDate] = @StartDate, [CompletedDate] = @CompletedDate, [Owner] = @Owner, [Status] = @Status, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [UsedCoord] = @UsedCoord, [SourceObjectID] = @SourceObjectID, [SourceObjectTypeID] = @SourceObjectTypeID, [CaseID] = @CaseID, [CampaignId] = @CampaignId WHERE ([ActivityId] = @ActivityId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@StartDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CompletedDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Owner", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Status", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UsedCoord", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@SourceObjectID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@SourceObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CaseID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CampaignId", SqlDbType.UniqueIdentifier))
        ' @ActivityId is added here because it belongs to the WHERE clause. SqlClient binds
        ' text-command parameters by name, so their order does not change the result.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActivityId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' -- SelectConflictDeletedRowsCommand
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' Runs when an upload hits a conflict to find whether the server already deleted the row,
        ' returning the tombstone's DeletionDate.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActivityId], [DeletionDate] FROM dbo.Activities_Tombstone WHERE ([ActivityId] = @ActivityId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ActivityId", SqlDbType.UniqueIdentifier))

        ' -- SelectConflictUpdatedRowsCommand
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Runs on a conflict to fetch the server's current copy of the row, so the conflict can be
        ' reported with both versions.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ActivityId], [ContactId], [ActivityTypeId], [Description], [Notes], [StartDate], [CompletedDate], [Owner], [Status], [LastEditDate], [CreationDate], [UsedCoord], [SourceObjectID], [SourceObjectTypeID], [CaseID], [CampaignId] FROM dbo.Activities WHERE ([ActivityId] = @ActivityId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ActivityId", SqlDbType.UniqueIdentifier))

        ' -- SelectIncrementalInsertsCommand
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' The download window is half-open: rows with a CreationDate after the last anchor and up
        ' to and including the new anchor. A row that lands exactly on a boundary is therefore
        ' sent in one session only.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ActivityId], [ContactId], [ActivityTypeId], [Description], [Notes], [StartDate], [CompletedDate], [Owner], [Status], [LastEditDate], [CreationDate], [UsedCoord], [SourceObjectID], [SourceObjectTypeID], [CaseID], [CampaignId] FROM dbo.Activities WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        ' -- SelectIncrementalDeletesCommand
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' @sync_initialized is 0 on a client's first sync, so no tombstones are sent then. After
        ' that, deletions inside the same half-open anchor window are returned.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActivityId], [DeletionDate] FROM dbo.Activities_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        ' -- SelectIncrementalUpdatesCommand
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' Only rows created at or before the last anchor count as updates, so a row both created
        ' and edited inside the window goes out once, as an insert. Example: in a window from
        ' 10:00 to 11:00, a row created at 10:30 and edited at 10:45 is an insert only, while one
        ' created at 09:00 and edited at 10:45 is an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ActivityId], [ContactId], [ActivityTypeId], [Description], [Notes], [StartDate], [CompletedDate], [Owner], [Status], [LastEditDate], [CreationDate], [UsedCoord], [SourceObjectID], [SourceObjectTypeID], [CaseID], [CampaignId] FROM dbo.Activities WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Pairs this adapter with the client table of the same name in the sync session.
        Me.TableName = "Activities"
    End Sub
    #End Region

End Class
