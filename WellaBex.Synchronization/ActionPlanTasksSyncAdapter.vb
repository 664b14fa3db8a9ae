' Maps the link table dbo.ActionPlanTasks for the Sync Framework, whose rows are identified by the
' pair TaskId and ActionPlanId. The constructor builds the insert, update and delete commands used
' for uploads, plus the conflict lookups and the anchored incremental selects used for downloads.
' Each command is then filled by name and run by the framework. Writes report their affected-row
' count through @sync_row_count. A count of 0 makes the framework query the live row or its
' tombstone and raise a conflict.
Imports Microsoft.Synchronization.Data
Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Both key columns appear in every WHERE clause. Matching on TaskId alone would touch every plan
''' that shares the task.
''' </summary>
Public Class ActionPlanTasksSyncAdapter
Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Builds the commands first and then names the table. The adapter is fully configured once
    ''' construction returns.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    ''' <summary>
    ''' The attribute hides this method from stepping in the debugger. Each parameter's name must
    ''' equal the placeholder in its command text and, for row data, the column name in the
    ''' synchronized table.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub InitializeCommands()
        ' INSERT command. 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' The table holds only the two keys and two timestamps. An insert therefore records the
        ' link plus the client's LastEditDate and CreationDate, which drive later download
        ' windows.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ActionPlanTasks ([TaskId], [ActionPlanId], [LastEditDate], [Creat" & _
        "ionDate]) VALUES (@TaskId, @ActionPlanId, @LastEditDate, @CreationDate) SET @sync" & _
        "_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Dim paramTaskId As SqlParameter = New SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramTaskId)
        Dim paramActionPlanId3 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramActionPlanId3)
        Dim paramLastEditDate2 As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramLastEditDate2)
        Dim paramCreationDate2 As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramCreationDate2)
        ' The framework reads this after the insert. A value of 0, for example when the statement
        ' inserts nothing, is treated as a failed apply rather than success.
        Dim param5 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param5.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param5)
        ' DELETE command. 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The row is removed only if both keys match and either the write is forced or the
        ' server's LastEditDate is no later than the last anchor the client received. Example:
        ' with an anchor of 12:00 and a server edit at 12:30, nothing is deleted, @sync_row_count
        ' is 0 and a conflict follows.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ActionPlanTasks WHERE ([TaskId] = @TaskId AND [ActionPlanId] = @Ac" & _
        "tionPlanId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_" & _
        "anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Dim paramTaskId3 As SqlParameter = New SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier)
        DeleteCommand.Parameters.Add(paramTaskId3)
        Dim paramActionPlanId6 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        DeleteCommand.Parameters.Add(paramActionPlanId6)
        ' This is a bit flag the framework sets to 1 when retrying a conflicting change the
        ' application chose to keep. It turns the anchor test off for that call.
        Dim paramsync_force_write1 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        DeleteCommand.Parameters.Add(paramsync_force_write1)
        Dim paramsync_last_received_anchor1 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        DeleteCommand.Parameters.Add(paramsync_last_received_anchor1)
        Dim param As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        ' UPDATE command. 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Only the timestamps can change, because the other columns form the key. A changed key
        ' arrives as a delete plus an insert rather than through this statement.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ActionPlanTasks SET [LastEditDate] = @LastEditDate, [CreationDate] = @" & _
        "CreationDate WHERE ([TaskId] = @TaskId AND [ActionPlanId] = @ActionPlanId) AND (@" & _
        "sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync" & _
        "_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Dim paramLastEditDate3 As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramLastEditDate3)
        Dim paramCreationDate3 As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramCreationDate3)
        ' The key parameters follow the SET parameters here. Since SqlClient matches by name, this
        ' order has no effect on binding.
        Dim paramTaskId4 As SqlParameter = New SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramTaskId4)
        Dim paramActionPlanId7 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramActionPlanId7)
        Dim paramsync_force_write2 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        UpdateCommand.Parameters.Add(paramsync_force_write2)
        Dim paramsync_last_received_anchor2 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramsync_last_received_anchor2)
        Dim param2 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param2)
        ' Conflict detection command for deleted rows - Fetch the tombstone rows 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Looks up the deletion record for the key pair in the tombstone table when an upload
        ' changes no rows. Selecting ActionPlanId before TaskId is harmless because results are
        ' read by column name.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActionPlanId], [TaskId], [DeletionDate] FROM dbo.ActionPlanTasks_Tombstone" & _
        " WHERE ([ActionPlanId] = @ActionPlanId AND [TaskId] = @TaskId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramActionPlanId5 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictDeletedRowsCommand.Parameters.Add(paramActionPlanId5)
        Dim paramTaskId5 As SqlParameter = New SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictDeletedRowsCommand.Parameters.Add(paramTaskId5)
        ' Conflict detection command for updated rows - Fetch the conflicting source row 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Fetches the current server version of the link so the conflict can compare it with the
        ' client's row.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TaskId], [ActionPlanId], [LastEditDate], [CreationDate] FROM dbo.ActionPla" & _
        "nTasks WHERE ([TaskId] = @TaskId AND [ActionPlanId] = @ActionPlanId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramTaskId6 As SqlParameter = New SqlParameter("@TaskId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictUpdatedRowsCommand.Parameters.Add(paramTaskId6)
        Dim paramActionPlanId4 As SqlParameter = New SqlParameter("@ActionPlanId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictUpdatedRowsCommand.Parameters.Add(paramActionPlanId4)
        ' SelectIncrementalInsertsCommand 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Sends links whose CreationDate lies after the last received anchor and no later than the
        ' new one. Example: with anchors 08:00 and 09:00, a link created at 09:00 is included and
        ' one created at 08:00 is not.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TaskId], [ActionPlanId], [LastEditDate], [CreationDate] FROM dbo.ActionPla" & _
        "nTasks WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @" & _
        "sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor3 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_last_received_anchor3)
        Dim paramsync_new_received_anchor As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_new_received_anchor)
        ' Incremental delete command - Fetch the delete tombstone rows 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Deletes reach the client as key pairs with their DeletionDate, read from the tombstone
        ' table over the same window as inserts.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActionPlanId], [TaskId], [DeletionDate] FROM dbo.ActionPlanTasks_Tombston" & _
        "e WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AN" & _
        "D [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        ' When this is 0, the condition @sync_initialized = 1 is false for every row, so a
        ' client's first download receives no deletes.
        Dim paramsync_initialized As SqlParameter = New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_initialized)
        Dim paramsync_last_received_anchor4 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_last_received_anchor4)
        Dim paramsync_new_received_anchor2 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_new_received_anchor2)
        ' SelectIncrementalUpdatesCommand 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Picks links edited inside the window but created on or before the last anchor. Example:
        ' with anchors 08:00 and 09:00, a link created at 07:00 and edited at 08:30 is an update.
        ' One created at 08:10 and edited at 08:30 is sent only by the insert query.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TaskId], [ActionPlanId], [LastEditDate], [CreationDate] FROM dbo.ActionPla" & _
        "nTasks WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @" & _
        "sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor5 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_last_received_anchor5)
        Dim paramsync_new_received_anchor3 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_new_received_anchor3)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()
        ' This name pairs the adapter with the client table of the same name. Changing it on one
        ' side alone stops these rows from synchronizing.
        Me.TableName = "ActionPlanTasks"
    End Sub

End Class
