' Moves rows of dbo.ObjectTypes between the server and its clients through the Sync Framework,
' keyed by ID, with removed rows tracked in dbo.ObjectTypes_Tombstone. The constructor sets up the
' commands and then the table name that ties the adapter to its synchronized table. For downloads,
' the framework runs the incremental selects with the last and new received anchors. For uploads,
' it runs the insert, update and delete commands, filling their parameters by name from the row's
' columns. When an update or delete reports zero rows through @sync_row_count, the framework runs
' the conflict selects to learn whether the server row was changed or deleted.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Stateless apart from what the inherited SyncAdapter holds; one instance carries the full command
''' set for this table.
''' </summary>
Public Class ObjectTypesSyncAdapter
    Inherits SyncAdapter

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        ' The commands must exist before the framework runs any of them, which is why they are
        ' built in the constructor.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region " Internal Implementation "

    ''' <summary>
    ''' DebuggerNonUserCode tells the debugger to treat this setup as non-user code and step over
    ''' it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        '
        ' InsertCommand
        '
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' The insert carries no anchor condition, so it writes the client's row as sent. The count
        ' is captured immediately because any later statement would replace @@rowcount.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ObjectTypes ([ID], [Name], [MenuID], [ParentTypeID], [ParentRel" & _
            "ID], [DynamicMatchSqlQuery], [LastEditDate], [CreationDate]) VALUES (@ID, @Name, " & _
            "@MenuID, @ParentTypeID, @ParentRelID, @DynamicMatchSqlQuery, @LastEditDate, @Crea" & _
            "tionDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' VarChar is a non-Unicode type, so characters outside the database's code page may not
        ' survive in Name and MenuID. No size is set, so SqlClient infers it from each value.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MenuID", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentRelID", System.Data.SqlDbType.UniqueIdentifier))
        ' NVarChar keeps DynamicMatchSqlQuery as Unicode text; the adapter only stores and returns
        ' this value, it does not run it.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DynamicMatchSqlQuery", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramobjectstypes_insert_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectstypes_insert_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        ' As an Output parameter, the framework reads this after execution to learn whether the
        ' row was written.
        paramobjectstypes_insert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramobjectstypes_insert_sync_row_count)
        '
        ' DeleteCommand
        '
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete only removes the row when the server has not edited it since the client's
        ' last download, or when forced. Example: anchor 10:00 and a server LastEditDate of 10:02
        ' gives a count of 0, which is reported as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ObjectTypes WHERE ([ID] = @ID) AND (@sync_force_write = 1 OR ([L" & _
            "astEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectstypes_delete_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectstypes_delete_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectstypes_delete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramobjectstypes_delete_sync_row_count)
        '
        ' UpdateCommand
        '
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Replaces all non-key columns, including CreationDate, under the same LastEditDate guard.
        ' A missing row also gives 0, and the conflict selects then separate a deleted row from a
        ' changed one.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ObjectTypes SET [Name] = @Name, [MenuID] = @MenuID, [ParentTypeID] = " & _
            "@ParentTypeID, [ParentRelID] = @ParentRelID, [DynamicMatchSqlQuery] = @DynamicMa" & _
            "tchSqlQuery, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHER" & _
            "E ([ID] = @ID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_recei" & _
            "ved_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MenuID", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ParentRelID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DynamicMatchSqlQuery", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key is placed after the SET values; the order has no effect because binding is by
        ' parameter name.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' A value of 1 forces the write and skips the LastEditDate comparison.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramobjectstypes_update_sync_row_count As System.Data.SqlClient.SqlParameter
        paramobjectstypes_update_sync_row_count = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramobjectstypes_update_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramobjectstypes_update_sync_row_count)
        '
        ' SelectConflictDeletedRowsCommand
        '
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Used only when an update or delete wrote nothing; a hit here means the server already
        ' deleted the row, and its DeletionDate is returned.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.ObjectTypes_Tombstone WHERE ([ID] = @ID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectConflictUpdatedRowsCommand
        '
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the server's current row so the conflict can be resolved against the server's
        ' values and LastEditDate.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [Name], [MenuID], [ParentTypeID], [ParentRelID], [DynamicMatchSqlQue" & _
            "ry], [LastEditDate], [CreationDate] FROM dbo.ObjectTypes WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        '
        ' SelectIncrementalInsertsCommand
        '
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Uses a half-open window on CreationDate. With last = 10:00 and new = 10:05, rows created
        ' after 10:00 up to and including 10:05 are sent, and the next sync starts strictly after
        ' 10:05, so nothing is sent twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [Name], [MenuID], [ParentTypeID], [ParentRelID], [DynamicMatchSqlQue" & _
            "ry], [LastEditDate], [CreationDate] FROM dbo.ObjectTypes WHERE ([CreationDate] > " & _
            "@sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalDeletesCommand
        '
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' With @sync_initialized at 0, on a client's first sync, nothing is returned. After that,
        ' tombstones whose DeletionDate falls inside the window are sent as deletes.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.ObjectTypes_Tombstone WHERE (@sync_initializ" & _
            "ed = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sy" & _
            "nc_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        '
        ' SelectIncrementalUpdatesCommand
        '
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Only rows that already existed at the last anchor count as updates. A row created at
        ' 10:02 and edited at 10:04, in a 10:00 to 10:05 window, is left to the inserts select,
        ' while one created at 09:30 and edited at 10:01 is returned here.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [Name], [MenuID], [ParentTypeID], [ParentRelID], [DynamicMatchSqlQue" & _
            "ry], [LastEditDate], [CreationDate] FROM dbo.ObjectTypes WHERE ([LastEditDate] > " & _
            "@sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [" & _
            "CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        ' The names must stay exactly as they are, because the framework fills the anchor
        ' parameters by name.
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The framework looks up this adapter by this name, so it must equal the name of the
        ' synchronized table it serves.
        Me.TableName = "ObjectTypes"
    End Sub
#End Region

End Class
