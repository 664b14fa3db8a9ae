' Configures a Microsoft Sync Framework server-side adapter that moves rows of the dbo.Tasks table
' between the server and a client. The constructor first builds every SQL command and then names
' the table. Three select commands read changes within a window of DateTime anchors that the sync
' runtime supplies. Rows created in the window go out as inserts, older rows edited in the window
' as updates, and rows in dbo.Tasks_Tombstone as deletes. Client changes are applied by the
' insert, update and delete commands, which report affected rows through @sync_row_count. The two
' conflict selects fetch the current server row or its tombstone by @TaskId.
Imports Microsoft.Synchronization.Data.Server


''' <summary>
''' Every command is a plain parameterised text statement, so there are no stored procedures to keep
''' in step; changing the column set means editing the insert, update and all three row-returning
''' selects together.
''' </summary>
Public Class TasksSyncAdapter
    Inherits SyncAdapter

#Region " Constructor "

    ''' <summary>
    ''' Commands are built before the table name is set. Neither step reads the other's result, so
    ''' the order only matters to code that adds to this constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

#Region " Command Initialization Methods "

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this body. SqlClient binds parameters by
    ''' name, so the order of the Add calls need not follow the order of placeholders in each SQL
    ''' string, but each placeholder needs exactly one matching parameter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        ' ----------------------------------------------------
        ' MAIN:  Populate each command with a sql statement
        ' ----------------------------------------------------

		Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' Inserts a client-created row with the client's own TaskId, CreationDate and
        ' LastEditDate, so a row pushed up keeps the timestamps the client sent. That decides
        ' which later download window can pick it up again.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Tasks ([TaskId], [ActivityTypeId], [Name], [Notes], [StartDate], [DueDate], [CompleteDate], [ContactId], [Status], [AssignedToId], [OwnerId], [Priority], [EndDate], [CategoryId], [Location], "& _ 
			"[Recurrence], [AllDayEvent], [ReminderEnabled], [ReminderInterval], [IsCalendar], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], [TimeZoneID], [CategoryId1], [CategoryId2], [CaseID], [LeadID], [LeadSourceID], [CampaignId], "& _ 
			"[AssociatedEmails]) VALUES (@TaskId, @ActivityTypeId, @Name, @Notes, @StartDate, @DueDate, @CompleteDate, @ContactId, @Status, @AssignedToId, @OwnerId, @Priority, @EndDate, @CategoryId, @Location, @Recurrence, @AllDayEvent, @ReminderEnabled, @ReminderInterval, "& _ 
			"@IsCalendar, @LastEditDate, @CreationDate, @SourceObjectID, @SourceObjectTypeID, @TimeZoneID, @CategoryId1, @CategoryId2, @CaseID, @LeadID, @LeadSourceID, @CampaignId, @AssociatedEmails) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' TaskId is a uniqueidentifier supplied by the client rather than generated on the server,
        ' so keys made on different clients can be inserted without colliding.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ActivityTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StartDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DueDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CompleteDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedToId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Priority", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EndDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Location", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Recurrence", System.Data.SqlDbType.NVarChar))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AllDayEvent", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ReminderEnabled", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ReminderInterval", System.Data.SqlDbType.Int))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsCalendar", System.Data.SqlDbType.Bit))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TimeZoneID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId1", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId2", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignId", System.Data.SqlDbType.UniqueIdentifier))
		Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssociatedEmails", System.Data.SqlDbType.NVarChar))
		' Output parameter filled from @@rowcount after the INSERT runs. The sync runtime reads it
		' to tell whether the write took effect; zero rows is treated as a failed apply instead of
		' a silent success.
		Dim paramContact_Id As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramContact_Id.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramContact_Id)

		' Removes the server row that matches a delete made on the client, subject to the same
		' anchor guard as the update command.
		Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
		' The guard removes the row only if it has not been edited on the server since the client
		' last downloaded, or if the runtime forces the write. Example: last received anchor
		' 10:00. A server row last edited at 09:50 is deleted. One edited at 10:20 matches
		' nothing, so @sync_row_count is 0 and the runtime treats it as a conflict unless
		' @sync_force_write is 1.
		Me.DeleteCommand.CommandText = "DELETE FROM dbo.Tasks WHERE ([TaskId] = @TaskId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramContact_Name As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramContact_Name.Direction = System.Data.ParameterDirection.Output
		Me.DeleteCommand.Parameters.Add(paramContact_Name)

		' Applies a client edit to an existing server row. Every non-key column is overwritten,
		' including CreationDate and LastEditDate, so the stored timestamps become whatever the
		' client sent.
		Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' The WHERE clause repeats the delete command's test. A row changed on the server after
        ' @sync_last_received_anchor is left untouched and reported as zero affected rows, which
        ' signals a conflict. When @sync_force_write is 1 the test passes and the client values
        ' win.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Tasks SET [ActivityTypeId] = @ActivityTypeId, [Name] = @Name, [Notes] = @Notes, [StartDate] = @StartDate, [DueDate] = @DueDate, [CompleteDate] = @CompleteDate, [ContactId] = @ContactId, [Status] = @Status, [AssignedToId] = @AssignedToId, "& _
			"[OwnerId] = @OwnerId, [Priority] = @Priority, [EndDate] = @EndDate, [CategoryId] = @CategoryId, [Location] = @Location, [Recurrence] = @Recurrence, [AllDayEvent] = @AllDayEvent, [ReminderEnabled] = @ReminderEnabled, [ReminderInterval] = @ReminderInterval, "& _
			"[IsCalendar] = @IsCalendar, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [SourceObjectID] = @SourceObjectID, [SourceObjectTypeID] = @SourceObjectTypeID, [TimeZoneID] = @TimeZoneID, [CategoryId1] = @CategoryId1, [CategoryId2] = @CategoryId2, "& _
			"[CaseID] = @CaseID, [LeadID] = @LeadID, [LeadSourceID] = @LeadSourceID, [CampaignId] = @CampaignId, [AssociatedEmails] = @AssociatedEmails WHERE ([TaskId] = @TaskId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET "& _
			"@sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ActivityTypeId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StartDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DueDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CompleteDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedToId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Priority", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EndDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Location", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Recurrence", System.Data.SqlDbType.NVarChar))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AllDayEvent", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ReminderEnabled", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ReminderInterval", System.Data.SqlDbType.Int))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@IsCalendar", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TimeZoneID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId1", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryId2", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssociatedEmails", System.Data.SqlDbType.NVarChar))
		' The key and the sync control values come after the SET columns here only as a matter of
		' listing; binding is by name, so this position has no effect.
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
		Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Dim paramContact_Description As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
		paramContact_Description.Direction = System.Data.ParameterDirection.Output
		Me.UpdateCommand.Parameters.Add(paramContact_Description)

		' Used when a client change hits no row. It looks up the tombstone for that TaskId so the
		' runtime can tell a row deleted on the server apart from one only edited there.
		Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
		Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TaskId], [DeletionDate] FROM dbo.Tasks_Tombstone WHERE ([TaskId] = @TaskId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier))

		' Returns the server's current copy of one task, with the same columns as the incremental
		' selects, so the runtime can report the server side of a conflict next to the client's
		' row.
		Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TaskId], [ActivityTypeId], [Name], [Notes], [StartDate], [DueDate], [CompleteDate], [ContactId], [Status], [AssignedToId], [OwnerId], [Priority], [EndDate], [CategoryId], [Location], [Recurrence], [AllDayEvent], [ReminderEnabled], [ReminderInterval], " & _
			"[IsCalendar], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], [TimeZoneID], [CategoryId1], [CategoryId2], [CaseID], [LeadID], [LeadSourceID], [CampaignId], [AssociatedEmails] FROM dbo.Tasks WHERE ([TaskId] = @TaskId)"
		Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier))

		' Download of new rows selects by CreationDate in a half-open window: after the last
		' anchor and up to and including the new one. Example: anchors 10:00 and 10:30. A row
		' created at 10:30 is sent now, and the next window starts after 10:30, so it is not sent
		' twice. A row created exactly at 10:00 went in the previous window.
		Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TaskId], [ActivityTypeId], [Name], [Notes], [StartDate], [DueDate], [CompleteDate], [ContactId], [Status], [AssignedToId], [OwnerId], [Priority], [EndDate], [CategoryId], [Location], [Recurrence], [AllDayEvent], [ReminderEnabled], " & _
			"[ReminderInterval], [IsCalendar], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], [TimeZoneID], [CategoryId1], [CategoryId2], [CaseID], [LeadID], [LeadSourceID], [CampaignId], [AssociatedEmails] FROM dbo.Tasks WHERE ([CreationDate] > "& _
			"@sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

		' Tombstones are selected in the same half-open window on DeletionDate.
		Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
		' When @sync_initialized is 0 the query returns nothing whatever the anchors hold, since a
		' client that has never synchronised has no rows to delete.
		Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TaskId], [DeletionDate] FROM dbo.Tasks_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
		Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

		' Download of edited rows uses LastEditDate for the window, but only for rows that already
		' existed at the last anchor.
		Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' The CreationDate test keeps a row from appearing as both insert and update. Example:
        ' anchors 10:00 and 10:30. A row created at 10:15 and edited at 10:20 fails CreationDate
        ' <= 10:00 and goes out only through the insert query. A row created at 09:00 and edited
        ' at 10:20 goes out here.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TaskId], [ActivityTypeId], [Name], [Notes], [StartDate], [DueDate], [CompleteDate], [ContactId], [Status], [AssignedToId], [OwnerId], [Priority], [EndDate], [CategoryId], [Location], [Recurrence], [AllDayEvent], [ReminderEnabled], " & _
			"[ReminderInterval], [IsCalendar], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], [TimeZoneID], [CategoryId1], [CategoryId2], [CaseID], [LeadID], [LeadSourceID], [CampaignId], [AssociatedEmails] FROM dbo.Tasks WHERE ([LastEditDate] > @sync_last_received_anchor"& _
			" AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
		Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
		Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

#End Region

#Region " Adapter Properties and Setup "

    ''' <summary>
    ''' Marked like InitializeCommands so the debugger steps over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' TableName is the name under which this adapter's changes are grouped and reported, so it
        ' has to match the table name used for Tasks by the rest of the sync setup.
        Me.TableName = "Tasks"

    End Sub

#End Region

End Class
