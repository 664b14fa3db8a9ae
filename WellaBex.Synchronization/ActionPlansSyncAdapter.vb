' Tells the Sync Framework how to move rows of dbo.ActionPlans between server and client, keyed on
' ActionPlanId. The constructor creates the commands and sets the table name, after which the
' framework binds parameters by name and runs them. Downloads use the window between the last and
' new received anchors, read from CreationDate for inserts, LastEditDate for updates and the
' tombstone DeletionDate for deletes. Uploads run anchored writes, and a write whose
' @sync_row_count is 0 leads the framework to the conflict selects for the live row or tombstone.
Imports Microsoft.Synchronization.Data
Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Besides the key and timestamps, each row carries ContactId, ActionPlanTypeId, StartDate and
''' OwnerId. The insert, update and select statements all list these columns and must be changed
''' together when a column is added or removed.
''' </summary>
Public Class ActionPlansSyncAdapter
Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Creates the commands and then sets TableName. Callers get a ready adapter with nothing else
    ''' to initialize.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' The debugger skips this method because of its attribute. Placeholders and parameter names
    ''' must match exactly, because SqlClient binds text commands by name.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub InitializeCommands()
        ' INSERT command. 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Inserts the client's row with every column, keeping the client's LastEditDate and
        ' CreationDate. These values decide in which future download window the row appears.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ActionPlans ([ActionPlanId], [ContactId], [ActionPlanTypeId], [StartDate], [OwnerId], [LastEditDate], [CreationDate]) VALUES (@ActionPlanId, @ContactId, @ActionPlanTypeId, @StartDate, @OwnerId, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Dim paramActionPlanId As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramActionPlanId)
        Dim paramContactId As SqlParameter = New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramContactId)
        Dim paramActionPlanTypeId As SqlParameter = New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramActionPlanTypeId)
        Dim paramStartDate As SqlParameter = New SqlParameter("@StartDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramStartDate)
        Dim paramOwnerId As SqlParameter = New SqlParameter("@OwnerId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramOwnerId)
        Dim paramLastEditDate As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramLastEditDate)
        Dim paramCreationDate As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramCreationDate)
        ' The row count is copied into this output parameter. The framework checks it, and 0 means
        ' the change was not applied.
        Dim param5 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param5.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param5)
        ' DELETE command. 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Deleting is allowed only if the write is forced or the server row's LastEditDate is not
        ' after the last received anchor. Example: with an anchor of 14:00, a plan last edited at
        ' 13:45 is deleted and the count is 1. A plan last edited at 14:15 stays, the count is 0
        ' and a conflict is raised.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ActionPlans WHERE ([ActionPlanId] = @ActionPlanId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Dim paramActionPlanId7 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        DeleteCommand.Parameters.Add(paramActionPlanId7)
        ' The framework passes 1 here when it reapplies a change after a conflict was resolved for
        ' the client. Otherwise it passes 0 and the anchor guard applies.
        Dim paramsync_force_write1 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        DeleteCommand.Parameters.Add(paramsync_force_write1)
        Dim paramsync_last_received_anchor1 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        DeleteCommand.Parameters.Add(paramsync_last_received_anchor1)
        Dim param As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        ' UPDATE command. 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Replaces every non-key column, including CreationDate, under the same anchor guard as
        ' the delete. A newer server edit or an unknown ActionPlanId both produce a count of 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ActionPlans SET [ContactId] = @ContactId, [ActionPlanTypeId] = @ActionPlanTypeId, [StartDate] = @StartDate, [OwnerId] = @OwnerId, [LastEditDate] = " & _
        "@LastEditDate, [CreationDate] = @CreationDate WHERE ([ActionPlanId] = @ActionPlan" & _
        "Id) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor))" & _
        " SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Dim paramContactId2 As SqlParameter = New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramContactId2)
        Dim paramActionPlanTypeId2 As SqlParameter = New SqlParameter("@ActionPlanTypeId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramActionPlanTypeId2)
        Dim paramStartDate2 As SqlParameter = New SqlParameter("@StartDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramStartDate2)
        Dim paramOwnerId2 As SqlParameter = New SqlParameter("@OwnerId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramOwnerId2)
        Dim paramLastEditDate2 As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramLastEditDate2)
        Dim paramCreationDate2 As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramCreationDate2)
        ' The key parameter is added after the data parameters. Name binding makes its position
        ' irrelevant.
        Dim paramActionPlanId2 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramActionPlanId2)
        Dim paramsync_force_write2 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        UpdateCommand.Parameters.Add(paramsync_force_write2)
        Dim paramsync_last_received_anchor2 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramsync_last_received_anchor2)
        Dim param2 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param2)
        ' Conflict detection command for deleted rows - Fetch the tombstone rows 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Runs after an upload changes nothing and checks the tombstone table for the plan. A
        ' match shows that the server deleted it.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActionPlanId], [DeletionDate] FROM dbo.ActionPlans_Tombstone WHERE ([Action" & _
        "PlanId] = @ActionPlanId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramActionPlanId5 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictDeletedRowsCommand.Parameters.Add(paramActionPlanId5)
        ' Conflict detection command for updated rows - Fetch the conflicting source row 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the live server copy of the plan with all its columns, so the conflict holds
        ' both versions.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ActionPlanId], [ContactId], [ActionPlanTypeId], [StartDate], [OwnerId], [L" & _
        "astEditDate], [CreationDate] FROM dbo.ActionPlans WHERE ([ActionPlanId] = @Action" & _
        "PlanId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramActionPlanId4 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictUpdatedRowsCommand.Parameters.Add(paramActionPlanId4)
        ' SelectIncrementalInsertsCommand 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Rows created after the last anchor and up to and including the new anchor. Example: with
        ' anchors 15:00 and 16:00, a plan created at 15:00 was already sent, one created at 16:00
        ' is sent now, and one created at 16:01 waits.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ActionPlanId], [ContactId], [ActionPlanTypeId], [StartDate], [OwnerId], [L" & _
        "astEditDate], [CreationDate] FROM dbo.ActionPlans WHERE ([CreationDate] > @sync_" & _
        "last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor3 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_last_received_anchor3)
        Dim paramsync_new_received_anchor As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_new_received_anchor)
        ' Incremental delete command - Fetch the delete tombstone rows 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Lists deleted plan keys with their DeletionDate from the tombstone table, limited to the
        ' current window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActionPlanId], [DeletionDate] FROM dbo.ActionPlans_Tombstone WHERE (@sync_" & _
        "initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate" & _
        "] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        ' A new client passes 0, which empties the result because there is nothing on it to delete
        ' yet.
        Dim paramsync_initialized As SqlParameter = New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_initialized)
        Dim paramsync_last_received_anchor4 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_last_received_anchor4)
        Dim paramsync_new_received_anchor2 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_new_received_anchor2)
        ' SelectIncrementalUpdatesCommand 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' The CreationDate <= last anchor test separates updates from inserts, so no plan is sent
        ' twice in a round. Example: with anchors 15:00 and 16:00, a plan created at 14:00 and
        ' edited at 15:30 is an update. One created at 15:10 and edited at 15:30 is sent only by
        ' the insert query.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ActionPlanId], [ContactId], [ActionPlanTypeId], [StartDate], [OwnerId], [L" & _
        "astEditDate], [CreationDate] FROM dbo.ActionPlans WHERE ([LastEditDate] > @sync_" & _
        "last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [Creatio" & _
        "nDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor5 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_last_received_anchor5)
        Dim paramsync_new_received_anchor3 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_new_received_anchor3)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()
        ' The provider uses this name to pair the adapter with the client table called
        ' ActionPlans. Both sides must use the same text.
        Me.TableName = "ActionPlans"
    End Sub

End Class
