''' <summary>
''' Synchronizes the Cases table the same way the Campaigns adapter handles its table: CaseID is the
''' key, CreationDate and LastEditDate select outgoing rows, and Cases_Tombstone records deletions.
''' The constructor builds all eight commands and sets the table name once. Nothing in this class
''' changes them afterwards. Within each anchor window, outgoing inserts, updates and deletes form
''' separate sets. Incoming updates and deletes succeed only when the server row is no newer than
''' the client's last received anchor or the write is forced.
''' </summary>
Public Class CasesSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

#Region " Constructor "

    ''' <summary>
    ''' All configuration happens here, and the class exposes no other members to change it.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

#Region " SyncAdapter initialization "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeCommands()
        ' Twelve columns are written as received, including the client-supplied CaseID,
        ' CreatedActivityID and ClosedActivityID. The reported row count lets the framework tell
        ' an applied insert from one that changed nothing.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Cases ([CaseID], [CaseNumber], [Title], [Notes], [CreatedActivityID]" & _
            ", [ClosedActivityID], [AssignedUserID], [AssignedContactID], [CategoryID], [Statu" & _
            "sID], [LastEditDate], [CreationDate]) VALUES (@CaseID, @CaseNumber, @Title, @Note" & _
            "s, @CreatedActivityID, @ClosedActivityID, @AssignedUserID, @AssignedContactID, @" & _
            "CategoryID, @StatusID, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowc" & _
            "ount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' The framework fills each parameter from the client row's column of the same name, so
        ' these names must track the column names.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseNumber", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreatedActivityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ClosedActivityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedContactID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' This is an output parameter only. The batch assigns it from @@rowcount, and the
        ' framework reads it after execution, where 1 means the row was applied.
        Dim param As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' With @sync_force_write at 0 and a server LastEditDate of 10:03 against an anchor of
        ' 10:00, nothing is deleted and the count is 0. With force write at 1, the row is removed
        ' whatever its edit time. A CaseID that does not exist also gives 0, which the tombstone
        ' query can tell apart.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Cases WHERE ([CaseID] = @CaseID) AND (@sync_force_write = 1 OR ([L" & _
            "astEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param2)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Every one of the eleven non-key columns is rewritten, not only the changed ones, so the
        ' client row must carry them all.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Cases SET [CaseNumber] = @CaseNumber, [Title] = @Title, [Notes] = @Note" & _
            "s, [CreatedActivityID] = @CreatedActivityID, [ClosedActivityID] = @ClosedActivity" & _
            "ID, [AssignedUserID] = @AssignedUserID, [AssignedContactID] = @AssignedContactID" & _
            ", [CategoryID] = @CategoryID, [StatusID] = @StatusID, [LastEditDate] = @LastEditD" & _
            "ate, [CreationDate] = @CreationDate WHERE ([CaseID] = @CaseID) AND (@sync_force_w" & _
            "rite = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count =" & _
            " @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseNumber", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreatedActivityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ClosedActivityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedContactID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CategoryID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key follows the SET values in the collection. Because binding is by name, this order
        ' does not change the SQL.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param3 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param3.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param3)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' This returns at most the tombstone for one CaseID. A returned row means the server
        ' already deleted the case the client tried to change.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [CaseID], [DeletionDate] FROM dbo.Cases_Tombstone WHERE ([CaseID] = @CaseID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' The column list is the same as the incremental selects, so the conflicting server row
        ' has the same shape as the client's row.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [CaseID], [CaseNumber], [Title], [Notes], [CreatedActivityID], [ClosedActivi" & _
            "tyID], [AssignedUserID], [AssignedContactID], [CategoryID], [StatusID], [LastEdit" & _
            "Date], [CreationDate] FROM dbo.Cases WHERE ([CaseID] = @CaseID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CaseID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' A row created exactly at the new anchor is sent now and not again, because next time
        ' that value becomes the last anchor and the lower bound is strict.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [CaseID], [CaseNumber], [Title], [Notes], [CreatedActivityID], [ClosedActivi" & _
            "tyID], [AssignedUserID], [AssignedContactID], [CategoryID], [StatusID], [LastEdit" & _
            "Date], [CreationDate] FROM dbo.Cases WHERE ([CreationDate] > @sync_last_received" & _
            "_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' @sync_initialized gates the whole filter, so with it at 0 the result is empty whatever
        ' the tombstone dates.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [CaseID], [DeletionDate] FROM dbo.Cases_Tombstone WHERE (@sync_initialized " & _
            "= 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_" & _
            "new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' A row both created and edited inside the window is excluded here by its CreationDate. It
        ' reaches the client once, through the inserts query, which already reads its latest
        ' values.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [CaseID], [CaseNumber], [Title], [Notes], [CreatedActivityID], [ClosedActivi" & _
            "tyID], [AssignedUserID], [AssignedContactID], [CategoryID], [StatusID], [LastEdit" & _
            "Date], [CreationDate] FROM dbo.Cases WHERE ([LastEditDate] > @sync_last_receive" & _
            "d_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @" & _
            "sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()
        ' This must equal the name of the sync table the adapter serves. The commands above
        ' hard-code dbo.Cases separately, so renaming one does not rename the other.
        Me.TableName = "Cases"
     End Sub

#End Region

End Class
