' Wires SQL Server commands for dbo.DeletedObjects into a Sync Framework server adapter. The sync
' runtime uses them to pull rows created or edited within an anchor time window, and to push
' client inserts, edits and deletes back in. The constructor builds every command once, then names
' the table the adapter serves. ObjectID is the row key, CreationDate decides whether a row counts
' as an insert, and LastEditDate decides whether it counts as an update or may be overwritten.
' Each write reports its affected-row count through @sync_row_count, which the runtime reads to
' tell applied changes from conflicts.
Imports System.Data.SqlClient

Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class DeletedObjectsSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        MyBase.New()
        ' Commands are built before TableName is set, and both happen during construction, so the
        ' adapter is complete before the runtime reads any of its properties.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = CType(New SqlCommand(), IDbCommand)
        ' @@rowcount is captured in the same batch, right after the INSERT, because any following
        ' statement would reset it.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.DeletedObjects ([ObjectID], [ObjectTypeID], [Data], [UserID], [De" & _
            "letionDate], [CreationDate], [UserIDReversed], [ReverseDate], [LastEditDate]) VA" & _
            "LUES (@ObjectID, @ObjectTypeID, @Data, @UserID, @DeletionDate, @CreationDate, @U" & _
            "serIDReversed, @ReverseDate, @LastEditDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        ' SqlClient binds text-command parameters by name, so the order they are added in need not
        ' match the column list.
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NText))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UserID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DeletionDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UserIDReversed", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ReverseDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Dim paramsyncrowcount As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        ' Marked Output so the count set inside the batch flows back to the caller; otherwise the
        ' runtime could not see whether the row was written.
        paramsyncrowcount.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsyncrowcount)
        Me.DeleteCommand = CType(New SqlCommand(), IDbCommand)
        ' The delete only goes through when it is forced or when the server row has not been
        ' edited since the client's last sync. Example: with a last received anchor of 10:00, a
        ' server LastEditDate of 10:03 and a force flag of 0, no rows are deleted and the count is
        ' 0, so the delete is reported as not applied. With a force flag of 1, the row goes
        ' regardless.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.DeletedObjects WHERE ([ObjectID] = @ObjectID) AND (@sync_force_w" & _
            "rite = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count " & _
            "= @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount1.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsyncrowcount1)
        Me.UpdateCommand = CType(New SqlCommand(), IDbCommand)
        ' This uses the same guard as the delete: every non-key column is overwritten, but only if
        ' LastEditDate is at or before the last received anchor or the write is forced.
        Me.UpdateCommand.CommandText = "UPDATE dbo.DeletedObjects SET [ObjectTypeID] = @ObjectTypeID, [Data] = @Data, [Us" & _
            "erID] = @UserID, [DeletionDate] = @DeletionDate, [CreationDate] = @CreationDate," & _
            " [UserIDReversed] = @UserIDReversed, [ReverseDate] = @ReverseDate, [LastEditDate" & _
            "] = @LastEditDate WHERE ([ObjectID] = @ObjectID) AND (@sync_force_write = 1 OR (" & _
            "[LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NText))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UserID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DeletionDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UserIDReversed", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ReverseDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramsyncrowcount2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramsyncrowcount2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsyncrowcount2)
        Me.SelectConflictUpdatedRowsCommand = CType(New SqlCommand(), IDbCommand)
        ' Returns the current server copy of one row, giving the runtime the conflicting version
        ' when an update or delete above left a count of 0.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ObjectID], [ObjectTypeID], [Data], [UserID], [DeletionDate], [CreationDate" & _
            "], [UserIDReversed], [ReverseDate], [LastEditDate] FROM dbo.DeletedObjects WHERE" & _
            " ([ObjectID] = @ObjectID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = CType(New SqlCommand(), IDbCommand)
        ' A row is an insert when it was created inside the window that is open at the last anchor
        ' and closed at the new one. Example: in the window 10:00 to 10:05, a row created at 10:02
        ' is selected, while one created exactly at 10:00 belonged to the previous window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ObjectID], [ObjectTypeID], [Data], [UserID], [DeletionDate], [CreationDate" & _
            "], [UserIDReversed], [ReverseDate], [LastEditDate] FROM dbo.DeletedObjects WHERE " & _
            "([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_rec" & _
            "eived_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = CType(New SqlCommand(), IDbCommand)
        ' Updates are rows edited inside the same window but created on or before the last anchor,
        ' so a row created and edited within one window is sent once, as an insert. Example: a row
        ' created at 09:00 and edited at 10:03 is an update, whereas one created at 10:02 and
        ' edited at 10:03 is excluded here.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ObjectID], [ObjectTypeID], [Data], [UserID], [DeletionDate], [CreationDate" & _
            "], [UserIDReversed], [ReverseDate], [LastEditDate] FROM dbo.DeletedObjects WHERE " & _
            "([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_rec" & _
            "eived_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The runtime pairs this adapter with the sync table of this name.
        MyBase.TableName = "DeletedObjects"
    End Sub
End Class
