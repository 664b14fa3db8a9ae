' Maps the dbo.RelationshipTypes table onto the command slots of the inherited SyncAdapter so the
' synchronization runtime can exchange changes with clients. The constructor fills each slot with
' parameterized SQL and then names the table. Downloads read the base table by CreationDate or
' LastEditDate, and deleted keys from dbo.RelationshipTypes_Tombstone by DeletionDate, inside a
' window between two anchors. Uploads insert, update or delete rows, with update and delete
' guarded by the last received anchor, and each reports its affected row count so a change that
' was not applied can be detected.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

'''<summary>
'''Provides properties and methods to synchronize data for the table 'dbo.RelationshipTypes'.
'''</summary>
Public Class RelationshipTypesSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' Commands are built before TableName is set; both are assigned once here, and the adapter
    ''' holds no other state of its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' Applies a client-side insert using the client's own LastEditDate and CreationDate values
        ' rather than the server clock.
        Me.InsertCommand = New SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.RelationshipTypes ([ID], [SourceObjectTypeID], [Name], [LastEditD"& _
            "ate], [CreationDate], [Note]) VALUES (@ID, @SourceObjectTypeID, @Name, @LastEdit"& _
            "Date, @CreationDate, @Note) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        ' The runtime reads this output after each apply; a count of 0 tells it the change was not
        ' applied, so it is treated as a conflict rather than silently dropped.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)
        Me.DeleteCommand = New SqlClient.SqlCommand
        ' A row is deleted only when the write is forced or when its server LastEditDate is no
        ' later than the client's last download. Example: with the anchor at 10:00, a row last
        ' edited at 10:05 stays, @sync_row_count is 0 and a conflict is raised; @sync_force_write
        ' = 1 deletes it anyway.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.RelationshipTypes WHERE ([ID] = @ID) AND (@sync_force_write = 1 O"& _
            "R ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcou"& _
            "nt"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)
        ' Uses the same anchor guard as the delete, so a server edit newer than the client's last
        ' download blocks the overwrite unless the write is forced; the incoming LastEditDate then
        ' replaces the stored one.
        Me.UpdateCommand = New SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.RelationshipTypes SET [SourceObjectTypeID] = @SourceObjectTypeID, [Nam"& _
            "e] = @Name, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Note"& _
            "] = @Note WHERE ([ID] = @ID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @s"& _
            "ync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        ' @ID follows the SET columns, but SqlClient binds parameters by name, so this order has
        ' no effect.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)
        ' Used during conflict handling to learn whether a row missing from the base table was
        ' deleted on the server; the tombstone supplies its key and DeletionDate.
        Me.SelectConflictDeletedRowsCommand = New SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.RelationshipTypes_Tombstone WHERE ([ID] = @ID"& _
            ")"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the current server row by key so a rejected update or delete can be resolved
        ' against the server's version.
        Me.SelectConflictUpdatedRowsCommand = New SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [SourceObjectTypeID], [Name], [LastEditDate], [CreationDate], [Note] "& _
            "FROM dbo.RelationshipTypes WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' Selects rows created in the half-open window (last anchor, new anchor]. Example: last
        ' 10:00, new 11:00; a row created at 10:30 or at 11:00 is sent, while one created at
        ' exactly 10:00 fell in the previous window.
        Me.SelectIncrementalInsertsCommand = New SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [SourceObjectTypeID], [Name], [LastEditDate], [CreationDate], [Note] "& _
            "FROM dbo.RelationshipTypes WHERE ([CreationDate] > @sync_last_received_anchor A"& _
            "ND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlClient.SqlCommand
        ' The @sync_initialized = 1 test returns no deletes on a client's first synchronization,
        ' when it holds no rows to remove; after that, deletions come from the tombstone by
        ' DeletionDate in the same half-open window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.RelationshipTypes_Tombstone WHERE (@sync_ini"& _
            "tialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] "& _
            "<= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlClient.SqlCommand
        ' CreationDate <= last anchor keeps rows created inside this window out of the updates,
        ' because the insert query already sends them with their latest values. Example with last
        ' 10:00: created 10:20 and edited 10:40 is sent once as an insert; created 09:00 and
        ' edited 10:40 is sent as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [SourceObjectTypeID], [Name], [LastEditDate], [CreationDate], [Note] "& _
            "FROM dbo.RelationshipTypes WHERE ([LastEditDate] > @sync_last_received_anchor AN"& _
            "D [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_r"& _
            "eceived_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The server provider pairs adapters with sync tables by this name, so it must match the
        ' table name used in the synchronization configuration.
        Me.TableName = "RelationshipTypes"
    End Sub
End Class
