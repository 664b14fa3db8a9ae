' Builds the SQL that a Sync Framework SyncAdapter executes to move ContactNotes rows, each
' identified by ContactNoteId, between server and client. The constructor assigns every command
' and the table name, and at run time the framework binds the sync_ parameters and runs the
' commands. Incoming changes are applied with row-count reporting and an anchor guard. Outgoing
' changes are selected by CreationDate and LastEditDate windows, plus the ContactNotes_Tombstone
' table for deletions. The Date column is plain data and has no role in deciding which changes are
' sent.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' All of its behavior lies in the inherited command properties and TableName, which are filled
''' once when an instance is created.
''' </summary>
Public Class ContactNotesSyncAdapter
    Inherits SyncAdapter

    '''<summary>
    ''' Constructor.  
    ''' </summary>
    Public Sub New()

        ' Each call writes its own set of properties, so either order gives the same adapter.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()

    End Sub

    ''' <summary>
    ''' Initialize Insert, Update, Delete, and Select Commands
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeCommands()

        Me.InsertCommand = New SqlCommand()
        ' The insert copies all eight columns from the client row, including both timestamps, and
        ' has no anchor condition. @@rowcount is captured in the same batch before any other
        ' statement can reset it.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactNotes ([ContactNoteId], [ContactId], [OwnerId], [Note], [Date], [LastEditDate], [CreationDate], [KeyId]) VALUES (@ContactNoteId, @ContactId, @OwnerId, @Note, @Date, @LastEditDate, @CreationDate, @KeyId) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactNoteId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))
        ' When this output is 0 after execution, the framework treats the insert as not applied.
        Dim paramContactNotessync_row_count As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactNotessync_row_count.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramContactNotessync_row_count)

        Me.DeleteCommand = New SqlCommand()
        ' The note is removed only when its server LastEditDate is not later than
        ' @sync_last_received_anchor, or when @sync_force_write is 1. For example, with an anchor
        ' of 14:00 and a note edited on the server at 14:20, a non-forced delete affects 0 rows.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactNotes WHERE ([ContactNoteId] = @ContactNoteId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ContactNoteId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramContactNotessync_row_count1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactNotessync_row_count1.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramContactNotessync_row_count1)

        Me.UpdateCommand = New SqlCommand()
        ' Every column except ContactNoteId is replaced, so OwnerId, KeyId and both timestamps all
        ' take the incoming values once the anchor guard passes.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactNotes SET [ContactId] = @ContactId, [OwnerId] = @OwnerId, [Note] = @Note, [Date] = @Date, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [KeyId] = @KeyId WHERE ([ContactNoteId] = @ContactNoteId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Note", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Date", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Added between the SET values, but matched to the WHERE clause by name, so the list order
        ' is irrelevant.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactNoteId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@KeyId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramContactNotessync_row_count2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactNotessync_row_count2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramContactNotessync_row_count2)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Reports whether a tombstone exists for the note and when it was deleted. This lets a
        ' conflicting update be checked against a deletion on the server.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactNoteId], [DeletionDate] FROM dbo.ContactNotes_Tombstone WHERE ([ContactNoteId] = @ContactNoteId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ContactNoteId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Fetches the live note with all of its columns, and returns no row if the note is not in
        ' the main table.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactNoteId], [ContactId], [OwnerId], [Note], [Date], [LastEditDate], [CreationDate], [KeyId] FROM dbo.ContactNotes WHERE ([ContactNoteId] = @ContactNoteId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ContactNoteId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' Selects notes whose CreationDate falls after the last anchor and no later than the new
        ' one. For example, with anchors of 14:00 and 15:00, notes created at 14:00 or 15:01 are
        ' not selected, but a note created at 15:00 is.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactNoteId], [ContactId], [OwnerId], [Note], [Date], [LastEditDate], [CreationDate], [KeyId] FROM dbo.ContactNotes WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' No deletions are sent until @sync_initialized is 1. Later windows use DeletionDate with
        ' the same bounds as the inserts, so each tombstone is sent in one window only.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactNoteId], [DeletionDate] FROM dbo.ContactNotes_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' Notes created after the last anchor are left out, even if edited later in the same
        ' window. Only notes that existed before the window and were edited within it are sent as
        ' updates.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactNoteId], [ContactId], [OwnerId], [Note], [Date], [LastEditDate], [CreationDate], [KeyId] FROM dbo.ContactNotes WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

    ''' <summary>
    ''' Intialize the TableName property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeAdapterProperties()

        ' Sets the name that the framework uses to pair this adapter with its sync table, so it
        ' must match that table's configured name.
        Me.TableName = "ContactNotes"

    End Sub

End Class
