' Maps ActivityTypes rows into the server side of a Sync Framework synchronization. The class
' builds a set of parameterized SQL commands for applying client inserts, updates and deletes, for
' reading a conflicting row or its tombstone, and for selecting server changes between a last and
' a new received anchor. Creation and edit timestamps on ActivityTypes, plus DeletionDate in
' ActivityTypes_Tombstone, drive every change query. The framework supplies the @sync_* values and
' checks @sync_row_count after each write.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.Common
Imports Microsoft.Synchronization.Data

Public Class ActivityTypesSyncAdapter
    Inherits SyncAdapter
    
    ''' <summary>
    ''' The commands are created here so they are ready before any synchronization runs.
    ''' InitializeAdapterProperties only sets the table name, so it does not depend on the commands.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand
        ' The client's ActivityTypeId and both timestamps are stored as sent, so the anchor
        ' queries below later see the row under those dates.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ActivityTypes ([ActivityTypeId], [Name], [Description], [Order]"& _ 
            ", [Enabled], [LastEditDate], [CreationDate]) VALUES (@ActivityTypeId, @Name, @Des"& _ 
            "cription, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @"& _ 
            "@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' The output value reports how many rows the statement touched; 0 signals that the change
        ' was not applied and sends the row into conflict handling.
        Dim paramrowsapplied As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramrowsapplied)
        Me.DeleteCommand = New SqlCommand
        ' Deletes only when the stored LastEditDate is at or before the last received anchor,
        ' meaning the server has not changed the row since the last sync, or when a forced write
        ' is requested. Example: anchor 10:00 and stored edit 09:50 means the row is deleted and
        ' the count is 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ActivityTypes WHERE ([ActivityTypeId] = @ActivityTypeId) AND (@s"& _ 
            "ync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync"& _ 
            "_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramrowsapplied1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied1.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramrowsapplied1)
        Me.UpdateCommand = New SqlCommand
        ' Applies the same staleness guard as the delete and overwrites all non-key columns, so a
        ' forced write can also change CreationDate.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ActivityTypes SET [Name] = @Name, [Description] = @Description, [Order]"& _ 
            " = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] "& _ 
            "= @CreationDate WHERE ([ActivityTypeId] = @ActivityTypeId) AND (@sync_force_writ"& _ 
            "e = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @"& _ 
            "@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Parameters are matched by name, so the key coming after the SET values in this list is
        ' harmless.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramrowsapplied2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied2.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramrowsapplied2)
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' Reads the tombstone for one key so a conflict can be checked against a server-side
        ' deletion and its date.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ActivityTypeId], [DeletionDate] FROM dbo.ActivityTypes_Tombstone WHERE (["& _ 
            "ActivityTypeId] = @ActivityTypeId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Returns the server's current version of a single row, for comparison with the incoming
        ' change that conflicted.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ActivityTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]"& _ 
            ", [CreationDate] FROM dbo.ActivityTypes WHERE ([ActivityTypeId] = @ActivityTypeI"& _ 
            "d)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ActivityTypeId", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' Uses a half-open window (after the last anchor, up to and including the new one).
        ' Example: with anchors 10:00 and 11:00, a row created at exactly 11:00 is sent now, and
        ' one created at 11:01 waits for the next sync.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ActivityTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]"& _ 
            ", [CreationDate] FROM dbo.ActivityTypes WHERE ([CreationDate] > @sync_last_recei"& _ 
            "ved_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' A @sync_initialized value of 0 makes the condition false for all rows, so no tombstones
        ' are returned; once it is 1, deletions inside the anchor window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ActivityTypeId], [DeletionDate] FROM dbo.ActivityTypes_Tombstone WHERE (@"& _ 
            "sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Deleti"& _ 
            "onDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' Requiring CreationDate at or before the last anchor stops rows that are new in this
        ' window from also being sent as updates. Example: with anchors 10:00 and 11:00, a row
        ' created at 08:00 and edited at 10:15 qualifies, while one created at 10:05 does not.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ActivityTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]"& _ 
            ", [CreationDate] FROM dbo.ActivityTypes WHERE ([LastEditDate] > @sync_last_rece"& _ 
            "ived_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <"& _ 
            "= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Identifies the sync table these commands belong to; changes enumerated or applied by
        ' this adapter are reported under this name.
        Me.TableName = "ActivityTypes"
    End Sub
End Class
