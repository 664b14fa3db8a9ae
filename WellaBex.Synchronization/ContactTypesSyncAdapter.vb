' Prepares a Sync Framework server SyncAdapter for dbo.ContactTypes, holding the SQL the server
' runs in both directions of a sync. Client uploads go through INSERT, UPDATE and DELETE
' statements that return their affected row count in @sync_row_count. Updates and deletes are
' refused for rows edited on the server after the last received anchor, unless a forced write is
' set. Downloads choose new, edited and deleted rows, the last read from
' dbo.ContactTypes_Tombstone, by comparing their timestamps with the last and new received
' anchors. Two key lookups serve conflict handling.
Imports Microsoft.Synchronization.Data.Server

Public Class ContactTypesSyncAdapter
    Inherits SyncAdapter

#Region "Constructor"
    ''' <summary>
    ''' Builds the commands, then names the table; after this the adapter needs no further setup.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region "InitializeCommands"
    ''' <summary>
    ''' The debugger steps over this method; it builds commands and runs none of them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -------------- InsertCommand --------------
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' Stores the client's values as sent, including its LastEditDate and CreationDate. The
        ' trailing SET returns @@rowcount, 1 on success, through @sync_row_count to the provider.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactTypes (" + _
    "[ContactTypeId], " + _
    "[Name], " + _
    "[Description], " + _
    "[Order], " + _
    "[Enabled], " + _
    "[LastEditDate], " + _
    "[CreationDate]) VALUES (@ContactTypeId, @Name, @Description, @Order, @Enabled, @La" + _
    "stEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' Marked as output so the count assigned in the batch is readable after the command runs.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)

        ' -------------- DeleteCommand --------------
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The guard keeps a server edit newer than the client's last download from being removed.
        ' Example: anchor 08:00 and server LastEditDate 08:15 give 0 deleted rows unless
        ' @sync_force_write is 1, and a count of 0 marks the delete as not applied.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactTypes WHERE ([ContactTypeId] = @ContactTypeId) AND (@sync_" + _
    "force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_" + _
    "count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        ' 1 lets a retried delete go through regardless of LastEditDate.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

        ' -------------- UpdateCommand --------------
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Replaces all non-key columns, CreationDate included, only when forced or when the server
        ' row's LastEditDate is at or before the last anchor. With anchor 08:00, an edit at 07:40
        ' is overwritten and an edit at 08:15 is kept, returning 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactTypes SET [Name] = @Name, [Description] = @Description, [Order] " + _
    "= @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = " + _
    "@CreationDate WHERE ([ContactTypeId] = @ContactTypeId) AND (@sync_force_write = 1" + _
    " OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowco" + _
    "unt"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' Named binding makes the key's position after the SET parameters harmless.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

        ' -------------- SelectConflictDeletedRowsCommand --------------
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Finds a tombstone by key, telling the provider whether a failed write hit a row already
        ' deleted on the server.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactTypeId], [DeletionDate] FROM dbo.ContactTypes_Tombstone WHERE ([Con" + _
    "tactTypeId] = @ContactTypeId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectConflictUpdatedRowsCommand --------------
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Fetches the current server row by key for the conflict's server side.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]," + _
    " [CreationDate] FROM dbo.ContactTypes WHERE ([ContactTypeId] = @ContactTypeId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactTypeId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectIncrementalInsertsCommand --------------
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Rows created after the last anchor and up to the new one. Anchors 08:00 and 09:00
        ' include a row created at 09:00; the next window starts after 09:00, so that row is not
        ' sent again.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]," + _
    " [CreationDate] FROM dbo.ContactTypes WHERE ([CreationDate] > @sync_last_received" + _
    "_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalDeletesCommand --------------
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' The @sync_initialized test returns nothing on a client's first sync. After that, it
        ' returns tombstones whose DeletionDate lies in the current window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactTypeId], [DeletionDate] FROM dbo.ContactTypes_Tombstone WHERE (@syn" + _
    "c_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDa" + _
    "te] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalUpdatesCommand --------------
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' Only rows created on or before the last anchor count as updates, so a row new in this
        ' window goes once, as an insert. Example: anchors 08:00 and 09:00; a row created 08:20
        ' and edited 08:40 is an insert only, and one created 07:00 and edited 08:40 is an update
        ' only.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate]," + _
    " [CreationDate] FROM dbo.ContactTypes WHERE ([LastEditDate] > @sync_last_received" + _
    "_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sy" + _
    "nc_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
#End Region

#Region "InitializeAdapterProperties"
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Name used to pair the adapter with its sync table.
        Me.TableName = "ContactTypes"
    End Sub
#End Region
End Class
