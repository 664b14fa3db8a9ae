' Builds a server-side SyncAdapter for AccountNotes, a table keyed by the single column
' AccountNoteId. The constructor first fills every inherited command slot with parameterised SQL
' and then sets TableName. Server changes are picked out by comparing CreationDate, LastEditDate
' and the tombstone's DeletionDate with the last and new received anchors. Incoming update and
' delete commands are guarded so they only touch rows not edited on the server since the last
' anchor, unless a forced write is requested, and each reports @sync_row_count so the framework
' can spot conflicts.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server


Public Class AccountNotesSyncAdapter
    Inherits SyncAdapter


#Region " Constructor "

    ''' <summary>
    ''' Running both setup steps in the constructor means the adapter needs no further calls before
    ''' it is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region


#Region " Command Initialization "

    ''' <summary>
    ''' Every parameter is created without a value and is filled per row at apply time. Binding is
    ''' by name, so the parameter order does not have to follow the SQL.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeCommands()

        '
        'InsertCommand
        '
        Me.InsertCommand = New SqlCommand()
        ' No anchor condition applies to inserts, so the incoming values for all eight columns are
        ' written as they are. @@rowcount is captured right after the INSERT, before any other
        ' statement can reset it.
        InsertCommand.CommandText = "INSERT INTO dbo.AccountNotes ([AccountNoteId], [AccountId], [OwnerId], [Date], [LastEditDate], " & _
            "[CreationDate], [Note], [KeyId]) VALUES (@AccountNoteId, @AccountId, @OwnerId, @Date, @LastEditDate, @CreationDate, @Note, @KeyId) " & _
            "SET @sync_row_count = @@rowcount"
        InsertCommand.CommandType = CommandType.Text
        InsertCommand.Parameters.Add(New SqlParameter("@AccountNoteId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        InsertCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' No size is set for @Note, so its length is taken from the value bound at run time.
        InsertCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
        InsertCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))
        ' Output direction is what lets the framework read the count after execution. A count of 1
        ' means the row was written.
        Dim paramAccountNotesInsertRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountNotesInsertRowCount.Direction = ParameterDirection.Output
        InsertCommand.Parameters.Add(paramAccountNotesInsertRowCount)

        '
        'DeleteCommand
        '
        Me.DeleteCommand = New SqlCommand()
        ' Deletes only when forced, or when the server copy's LastEditDate is at or before the
        ' last received anchor. Example: the anchor is 09:00 and the note was last edited at
        ' 08:30, so it is deleted and the count is 1. Had it been edited at 09:15, the count would
        ' be 0, which is reported as a conflict.
        DeleteCommand.CommandText = "DELETE FROM dbo.AccountNotes WHERE ([AccountNoteId] = @AccountNoteId) AND (@sync_force_write = 1 OR ([Last" & _
            "EditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        DeleteCommand.CommandType = CommandType.Text
        DeleteCommand.Parameters.Add(New SqlParameter("@AccountNoteId", SqlDbType.UniqueIdentifier))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramAccountNotesDeleteRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountNotesDeleteRowCount.Direction = ParameterDirection.Output
        DeleteCommand.Parameters.Add(paramAccountNotesDeleteRowCount)

        '
        'UpdateCommand
        '
        Me.UpdateCommand = New SqlCommand()
        ' Every non-key column, including AccountId and OwnerId, is overwritten, so an update can
        ' move a note to another account. The key stays in WHERE behind the same force/anchor
        ' guard the delete uses.
        UpdateCommand.CommandText = "UPDATE dbo.AccountNotes SET [AccountId] = @AccountId, [OwnerId] = @OwnerId, [Date] = @" & _
            "Date, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Note] = @No" & _
            "te, [KeyId] = @KeyId WHERE ([AccountNoteId] = @AccountNoteId) AND (@sync_force_wr" & _
            "ite = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        UpdateCommand.CommandType = CommandType.Text
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        UpdateCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
        UpdateCommand.Parameters.Add(New SqlParameter("@AccountNoteId", SqlDbType.UniqueIdentifier))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        ' @KeyId is added after the sync parameters, which is harmless because SqlClient matches
        ' parameters by name, not by position.
        UpdateCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))
        Dim paramAccountNotesUpdateRowCount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramAccountNotesUpdateRowCount.Direction = ParameterDirection.Output
        UpdateCommand.Parameters.Add(paramAccountNotesUpdateRowCount)

        '
        'SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Run when a write affects zero rows, to see whether the note was deleted on the server
        ' and when.
        SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountNoteId], [DeletionDate] FROM dbo.AccountNotes_Tombstone WHERE " & _
            "([AccountNoteId] = @AccountNoteId)"
        SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountNoteId", SqlDbType.UniqueIdentifier))

        '
        'SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Fetches the server's current copy of the note, so the conflicting versions can be
        ' compared.
        SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountNoteId], [AccountId], [OwnerId], [Date], [LastEditDate], [CreationD" & _
            "ate], [Note], [KeyId] FROM dbo.AccountNotes WHERE ([AccountNoteId] = @AccountNote" & _
            "Id)"
        SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountNoteId", SqlDbType.UniqueIdentifier))

        '
        'SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' Strictly after the last anchor and up to and including the new one. Example: with last =
        ' 12:00 and new = 12:10, notes created at 12:00:01 through 12:10 are sent, and a note
        ' created at 12:00 belonged to the previous session.
        SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountNoteId], [AccountId], [OwnerId], [Date], [LastEditDate], [CreationD" & _
            "ate], [Note], [KeyId] FROM dbo.AccountNotes WHERE ([CreationDate] > @sync_last_re" & _
            "ceived_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' The @sync_initialized = 1 test returns nothing for a first synchronization, when no
        ' earlier state exists on the client to delete from. Later sessions get the tombstones
        ' dated inside the window.
        SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountNoteId], [DeletionDate] FROM dbo.AccountNotes_Tombstone WHERE (@syn" & _
            "c_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionD" & _
            "ate] <= @sync_new_received_anchor)"
        SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        '
        'SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' A note created inside the window is excluded here and sent only by the inserts query.
        ' Example: window 12:00–12:10, created 11:00 and edited 12:05 gives an update; created
        ' 12:03 and edited 12:05 gives only an insert.
        SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountNoteId], [AccountId], [OwnerId], [Date], [LastEditDate], [CreationD" & _
            "ate], [Note], [KeyId] FROM dbo.AccountNotes WHERE ([LastEditDate] > @sync_last_re" & _
            "ceived_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] " & _
            "<= @sync_last_received_anchor)"
        SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

#End Region


#Region " Adapter Property Setup "

    ''' <summary>
    ''' Sets the table name that the framework uses to route AccountNotes rows to this adapter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()

        '
        'AdapterProperties
        '
        Me.TableName = "AccountNotes"
    End Sub

#End Region

End Class
