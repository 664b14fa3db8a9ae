' Describes to the Sync Framework how the server table dbo.AccountTabs is read and written during
' synchronization, so a client can download and upload its rows. The constructor builds all the
' commands once and sets the table name. The framework then fills their parameters per row or per
' session and runs them. Downloads select rows whose CreationDate, LastEditDate or tombstone
' DeletionDate falls between the last and the new anchor. Uploads apply inserts, updates and
' deletes guarded by the last anchor, and conflict commands fetch the server's current row or
' tombstone when a guarded write changes nothing.
Imports Microsoft.Synchronization.Data
Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Every command is a parameterized text statement keyed on TabId. SqlClient binds parameters by
''' name, so each @ name in a statement must match a parameter added to that same command. Column
''' parameters must also carry the column names of the synchronized rows so the framework can fill
''' them from each row.
''' </summary>
Public Class AccountTabsSyncAdapter
Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Commands are built before the table name is set. Neither step reads the other's result, so
    ''' their order is not load-bearing.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub InitializeCommands()
        ' INSERT command. 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' Stores a row received from a client with all seven columns, including the client's own
        ' LastEditDate and CreationDate. Later download windows therefore see the timestamps the
        ' client wrote.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountTabs ([TabId], [Name], [Column1], [Column2], [Column3], [L" & _
        "astEditDate], [CreationDate]) VALUES (@TabId, @Name, @Column1, @Column2, @Column3" & _
        ", @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Dim paramTabId As SqlParameter = New SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier)
        InsertCommand.Parameters.Add(paramTabId)
        Dim paramName As SqlParameter = New SqlParameter("@Name", System.Data.SqlDbType.NVarChar)
        InsertCommand.Parameters.Add(paramName)
        Dim paramColumn1 As SqlParameter = New SqlParameter("@Column1", System.Data.SqlDbType.NText)
        InsertCommand.Parameters.Add(paramColumn1)
        Dim paramColumn2 As SqlParameter = New SqlParameter("@Column2", System.Data.SqlDbType.NVarChar)
        InsertCommand.Parameters.Add(paramColumn2)
        Dim paramColumn3 As SqlParameter = New SqlParameter("@Column3", System.Data.SqlDbType.NVarChar)
        InsertCommand.Parameters.Add(paramColumn3)
        Dim paramLastEditDate As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramLastEditDate)
        Dim paramCreationDate As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        InsertCommand.Parameters.Add(paramCreationDate)
        ' This is output only: the framework reads it after execution and treats a count of 0 as a
        ' failed apply. That failure is reported as a conflict instead of being silently lost.
        Dim param5 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param5.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param5)
        ' DELETE command. 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Deletes the row only if the server copy has not been edited since the client last
        ' downloaded, or if the write is forced. Example: with a last received anchor of 10:00, a
        ' server LastEditDate of 09:58 deletes the row and yields 1. A LastEditDate of 10:02
        ' deletes nothing, yields 0 and raises a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountTabs WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 O" & _
        "R ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcoun" & _
        "t"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Dim paramTabId3 As SqlParameter = New SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier)
        DeleteCommand.Parameters.Add(paramTabId3)
        ' The framework sets this to 1 when a conflict is resolved in the client's favour, which
        ' bypasses the anchor check on the retry.
        Dim paramsync_force_write1 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        DeleteCommand.Parameters.Add(paramsync_force_write1)
        Dim paramsync_last_received_anchor1 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        DeleteCommand.Parameters.Add(paramsync_last_received_anchor1)
        Dim param As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        ' UPDATE command. 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Uses the same guard as the delete: the client's values overwrite the server row only if
        ' its LastEditDate is at or before the last received anchor, unless the write is forced.
        ' An unknown TabId also gives a count of 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountTabs SET [Name] = @Name, [Column1] = @Column1, [Column2] = @Col" & _
        "umn2, [Column3] = @Column3, [LastEditDate] = @LastEditDate, [CreationDate] = @Cre" & _
        "ationDate WHERE ([TabId] = @TabId) AND (@sync_force_write = 1 OR ([LastEditDate] " & _
        "<= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Dim paramName2 As SqlParameter = New SqlParameter("@Name", System.Data.SqlDbType.NVarChar)
        UpdateCommand.Parameters.Add(paramName2)
        Dim paramColumn4 As SqlParameter = New SqlParameter("@Column1", System.Data.SqlDbType.NText)
        UpdateCommand.Parameters.Add(paramColumn4)
        Dim paramColumn5 As SqlParameter = New SqlParameter("@Column2", System.Data.SqlDbType.NVarChar)
        UpdateCommand.Parameters.Add(paramColumn5)
        Dim paramColumn6 As SqlParameter = New SqlParameter("@Column3", System.Data.SqlDbType.NVarChar)
        UpdateCommand.Parameters.Add(paramColumn6)
        Dim paramLastEditDate2 As SqlParameter = New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramLastEditDate2)
        Dim paramCreationDate2 As SqlParameter = New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramCreationDate2)
        ' The key is added after the SET parameters. Because binding is by name, the collection's
        ' order does not have to follow the placeholders in the text.
        Dim paramTabId2 As SqlParameter = New SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier)
        UpdateCommand.Parameters.Add(paramTabId2)
        Dim paramsync_force_write2 As SqlParameter = New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit)
        UpdateCommand.Parameters.Add(paramsync_force_write2)
        Dim paramsync_last_received_anchor2 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        UpdateCommand.Parameters.Add(paramsync_last_received_anchor2)
        Dim param2 As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param2)
        ' Conflict detection command for deleted rows - Fetch the tombstone rows 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Runs when an upload changes nothing, to tell whether the row was deleted on the server.
        ' It reads the tombstone table, not the live table.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.AccountTabs_Tombstone WHERE ([TabId] = @Ta" & _
        "bId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramTabId5 As SqlParameter = New SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictDeletedRowsCommand.Parameters.Add(paramTabId5)
        ' Conflict detection command for updated rows - Fetch the conflicting source row 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the live server row for the same TabId, so the conflict carries the server
        ' version beside the client's.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TabId], [Name], [Column1], [Column2], [Column3], [LastEditDate], [Creation" & _
        "Date] FROM dbo.AccountTabs WHERE ([TabId] = @TabId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Dim paramTabId4 As SqlParameter = New SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier)
        SelectConflictUpdatedRowsCommand.Parameters.Add(paramTabId4)
        ' SelectIncrementalInsertsCommand 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Selects rows created in the half-open window (last anchor, new anchor]. Example: for a
        ' window from 10:00 to 10:05, a row created at 10:05 is sent now. One created at 10:00
        ' went in the previous round, and one created at 10:05:01 waits for the next.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TabId], [Name], [Column1], [Column2], [Column3], [LastEditDate], [Creation" & _
        "Date] FROM dbo.AccountTabs WHERE ([CreationDate] > @sync_last_received_anchor AND" & _
        " [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor3 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_last_received_anchor3)
        Dim paramsync_new_received_anchor As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalInsertsCommand.Parameters.Add(paramsync_new_received_anchor)
        ' Incremental delete command - Fetch the delete tombstone rows 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Deleted keys come from the tombstone table, filtered on DeletionDate over the same
        ' half-open window as inserts.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TabId], [DeletionDate] FROM dbo.AccountTabs_Tombstone WHERE (@sync_initial" & _
        "ized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @s" & _
        "ync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        ' A value of 0 means the client has never synchronized this table, so the whole query
        ' returns no rows: a fresh client has nothing to delete.
        Dim paramsync_initialized As SqlParameter = New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_initialized)
        Dim paramsync_last_received_anchor4 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_last_received_anchor4)
        Dim paramsync_new_received_anchor2 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalDeletesCommand.Parameters.Add(paramsync_new_received_anchor2)
        ' SelectIncrementalUpdatesCommand 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Requiring CreationDate <= last anchor keeps a row from being sent as both an insert and
        ' an update in one round. Example: for a window from 10:00 to 10:05, a row created at
        ' 10:02 and edited at 10:04 goes only as an insert. One created at 09:00 and edited at
        ' 10:04 goes as an update, and an edit at 10:06 waits for the next window.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TabId], [Name], [Column1], [Column2], [Column3], [LastEditDate], [Creation" & _
        "Date] FROM dbo.AccountTabs WHERE ([LastEditDate] > @sync_last_received_anchor AND" & _
        " [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_rec" & _
        "eived_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Dim paramsync_last_received_anchor5 As SqlParameter = New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_last_received_anchor5)
        Dim paramsync_new_received_anchor3 As SqlParameter = New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime)
        SelectIncrementalUpdatesCommand.Parameters.Add(paramsync_new_received_anchor3)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()
        ' TableName is how the sync provider pairs this adapter with the client table of the same
        ' name. It must match on both sides, or the adapter is never used for that table.
        Me.TableName = "AccountTabs"
    End Sub

End Class
