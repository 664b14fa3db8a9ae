' Supplies the server-side SQL that a Sync Framework SyncAdapter runs for the
' AccountAccountProducts link table, where each row is identified by the pair AccountId and
' AccountProductId. The constructor builds every command once and names the table, and the
' framework later fills the parameters and executes the commands. The incremental selects split
' server changes by a time window between the last and new received anchors: CreationDate
' separates inserts from updates, and a separate _Tombstone table supplies deletes. Each write
' reports its result through @sync_row_count, and when a write touches no rows the two conflict
' selects read the current row or its tombstone.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Holds no state of its own beyond the inherited command properties and TableName, all of which
''' are set once in the constructor.
''' </summary>
Public Class AccountAccountProductsSyncAdapter
    Inherits SyncAdapter

    '''<summary>
    ''' Constructor.  
    ''' </summary>
    Public Sub New()

        ' The two calls set disjoint properties, so their order makes no difference.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()

    End Sub

    ''' <summary>
    ''' Initialize Insert, Update, Delete, and Select Commands
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeCommands()

        Me.InsertCommand = New SqlCommand()
        ' The insert has no anchor check, so a new row from the client is written as it arrives.
        ' @@rowcount is copied in the same batch because any statement that follows would reset
        ' it.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountAccountProducts ([AccountId], [AccountProductId], [LastEditDate], [CreationDate]) VALUES (@AccountId, @AccountProductId, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountProductId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' This output parameter is read back after execution, and a value of 0 is how the write
        ' reports that it was not applied.
        Dim paramAccountAccountProductssync_row_count As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountAccountProductssync_row_count.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramAccountAccountProductssync_row_count)

        Me.DeleteCommand = New SqlCommand()
        ' The row is deleted only if the server copy has not changed since the client's last
        ' received anchor, unless @sync_force_write is 1. For example, with an anchor of 10:00, a
        ' server LastEditDate of 10:30 and a force flag of 0, nothing is deleted, @sync_row_count
        ' is 0, and the conflict selects below are then used.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountAccountProducts WHERE ([AccountId] = @AccountId AND [AccountProductId] = @AccountProductId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@AccountProductId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountAccountProductssync_row_count1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountAccountProductssync_row_count1.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramAccountAccountProductssync_row_count1)

        Me.UpdateCommand = New SqlCommand()
        ' Only the two date columns are set because both key columns form the row identity and are
        ' matched in the WHERE clause. The same anchor guard as in the delete applies. SqlClient
        ' binds text-command parameters by name, so the order in which they are added need not
        ' follow the SQL.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountAccountProducts SET [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([AccountId] = @AccountId AND [AccountProductId] = @AccountProductId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountProductId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountAccountProductssync_row_count2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountAccountProductssync_row_count2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramAccountAccountProductssync_row_count2)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Looks up the tombstone for one key pair, so that a conflicting write can be checked
        ' against a deletion on the server and its DeletionDate.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountId], [AccountProductId], [DeletionDate] FROM dbo.AccountAccountProducts_Tombstone WHERE ([AccountId] = @AccountId AND [AccountProductId] = @AccountProductId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountProductId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Returns the server's current copy of the row for conflict handling. An empty result
        ' means the row is not in the live table.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountId], [AccountProductId], [LastEditDate], [CreationDate] FROM dbo.AccountAccountProducts WHERE ([AccountId] = @AccountId AND [AccountProductId] = @AccountProductId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountProductId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' The window is open at the last anchor and closed at the new one. A row created exactly
        ' at the last anchor was therefore sent in the previous window, and a row created exactly
        ' at the new anchor is sent now.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountId], [AccountProductId], [LastEditDate], [CreationDate] FROM dbo.AccountAccountProducts WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' The @sync_initialized = 1 condition returns no tombstones on the first sync. After that,
        ' DeletionDate uses the same half-open window as the inserts.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountId], [AccountProductId], [DeletionDate] FROM dbo.AccountAccountProducts_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' The condition CreationDate <= last anchor keeps rows created in this window out of the
        ' updates, so they are sent only as inserts. For example, with a last anchor of 10:00 and
        ' a new anchor of 11:00, a row created at 09:00 and edited at 10:30 is sent as an update,
        ' while a row created at 10:15 and edited at 10:30 is sent only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountId], [AccountProductId], [LastEditDate], [CreationDate] FROM dbo.AccountAccountProducts WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

    ''' <summary>
    ''' Intialize the TableName property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeAdapterProperties()

        ' The framework pairs this adapter with its sync table by this name, so it must equal the
        ' table name used when that table is defined for synchronization.
        Me.TableName = "AccountAccountProducts"

    End Sub

End Class
