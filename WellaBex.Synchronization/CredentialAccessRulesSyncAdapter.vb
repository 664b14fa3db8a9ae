' Provides a Sync Framework server SyncAdapter for dbo.CredentialAccessRules, whose rows carry
' only a key, Name, Description and the two timestamps. Uploaded client changes are written with
' INSERT, UPDATE and DELETE statements that hand back their row count in @sync_row_count; updates
' and deletes skip rows the server edited after the last received anchor unless forced. Downloads
' select rows created, edited or tombstoned in dbo.CredentialAccessRules_Tombstone between the
' last and new received anchors. Two lookups by key return the server row or its tombstone for
' conflicts.
Imports Microsoft.Synchronization.Data.Server

Public Class CredentialAccessRulesSyncAdapter
    Inherits SyncAdapter

#Region "Constructor"
    ''' <summary>
    ''' The debugger steps over this constructor as well; it only builds the commands and sets the
    ''' table name.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region "InitializeCommands"
    ''' <summary>
    ''' Creates the eight command objects; none is executed here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -------------- InsertCommand --------------
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' Inserts the five columns from the client row as given. @sync_row_count gets @@rowcount,
        ' 1 on success, and the provider uses it to judge whether the insert was applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.CredentialAccessRules (" + _
    "[CredentialAccessRuleId], " + _
    "[Name], " + _
    "[Description], " + _
    "[LastEditDate], " + _
    "[CreationDate]) VALUES (@CredentialAccessRuleId, @Name, @Description, @LastEditDa" + _
    "te, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CredentialAccessRuleId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' Output direction carries the count assigned in the SQL back to the provider.
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)

        ' -------------- DeleteCommand --------------
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The delete proceeds only if forced or if the server's LastEditDate is no later than the
        ' last received anchor. Example: anchor 16:00 and server edit 16:30 give a count of 0,
        ' marking the delete as not applied.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.CredentialAccessRules WHERE ([CredentialAccessRuleId] = @Credenti" + _
    "alAccessRuleId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_rece" + _
    "ived_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CredentialAccessRuleId", System.Data.SqlDbType.UniqueIdentifier))
        ' 1 drops the LastEditDate condition, so a retry overrides a newer server edit.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

        ' -------------- UpdateCommand --------------
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Overwrites Name, Description and both timestamps under the same guard as the delete.
        ' With anchor 16:00, a server edit at 15:45 is replaced, and one at 16:30 is kept with a
        ' count of 0 unless forced.
        Me.UpdateCommand.CommandText = "UPDATE dbo.CredentialAccessRules SET [Name] = @Name, [Description] = @Description" + _
    ", [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([Credenti" + _
    "alAccessRuleId] = @CredentialAccessRuleId) AND (@sync_force_write = 1 OR ([LastEd" + _
    "itDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key parameter follows the SET values; SqlClient matches by name, so order does not
        ' matter.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CredentialAccessRuleId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

        ' -------------- SelectConflictDeletedRowsCommand --------------
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Tombstone lookup for one key; any row returned means the server has already deleted it.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [CredentialAccessRuleId], [DeletionDate] FROM dbo.CredentialAccessRules_Tom" + _
    "bstone WHERE ([CredentialAccessRuleId] = @CredentialAccessRuleId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CredentialAccessRuleId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectConflictUpdatedRowsCommand --------------
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Returns the server's current row for the given key to fill the server side of a
        ' conflict.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [CredentialAccessRuleId], [Name], [Description], [LastEditDate], [CreationD" + _
    "ate] FROM dbo.CredentialAccessRules WHERE ([CredentialAccessRuleId] = @Credential" + _
    "AccessRuleId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CredentialAccessRuleId", System.Data.SqlDbType.UniqueIdentifier))

        ' -------------- SelectIncrementalInsertsCommand --------------
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Open at the last anchor and closed at the new one. With anchors 16:00 and 17:00, a row
        ' created at 17:00 is sent in this pass and not in the next.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [CredentialAccessRuleId], [Name], [Description], [LastEditDate], [CreationD" + _
    "ate] FROM dbo.CredentialAccessRules WHERE ([CreationDate] > @sync_last_received_" + _
    "anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalDeletesCommand --------------
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' On a client's first sync @sync_initialized is 0, so no tombstones are sent; after that,
        ' deletions in the window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [CredentialAccessRuleId], [DeletionDate] FROM dbo.CredentialAccessRules_Tom" + _
    "bstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anch" + _
    "or AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' -------------- SelectIncrementalUpdatesCommand --------------
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' Requiring CreationDate <= last anchor means a row created and edited within one window
        ' is sent only as an insert. Example: anchors 16:00 and 17:00; a row created 16:10 and
        ' edited 16:40 is an insert only.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [CredentialAccessRuleId], [Name], [Description], [LastEditDate], [CreationD" + _
    "ate] FROM dbo.CredentialAccessRules WHERE ([LastEditDate] > @sync_last_received_a" + _
    "nchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync" + _
    "_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
#End Region

#Region "InitializeAdapterProperties"
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The provider links this adapter to its sync table by this name.
        Me.TableName = "CredentialAccessRules"
    End Sub
#End Region
End Class
