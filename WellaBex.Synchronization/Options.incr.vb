' Supplies the SQL that the Sync Framework server side runs against dbo.Options and
' dbo.Options_Tombstone during a sync session. The constructor builds every command once, and the
' framework fills the @sync_ session parameters and the column parameters and then runs them.
' Three SELECTs split server changes into inserts, updates and deletes, using the window (last
' received anchor, new received anchor] over CreationDate, LastEditDate and DeletionDate. The
' insert, update and delete commands apply client changes and report rows touched through
' @sync_row_count; when a change is refused, the two conflict SELECTs return the current server
' row or its tombstone.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Each column parameter carries the name of the column it reads or writes, so a renamed column
''' needs the same change in every command text and parameter list below.
''' </summary>
Public Class OptionsSyncAdapter
    Inherits SyncAdapter

#Region " SyncAdapter constructor "

    ''' <summary>
    ''' Both setup steps run here and nowhere else, so an instance is fully configured as soon as
    ''' construction returns.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

#Region " Command creation "

    ''' <summary>
    ''' Assigns all seven command properties of the base adapter. The attribute marks the method as
    ''' non-user code, so with Just My Code enabled the debugger steps over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        ' ***************************************************************
        ' Creating Insert Command
        ' ***************************************************************
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' The insert has no guard: the client row is written as sent, including its own
        ' LastEditDate and CreationDate. Because SelectIncrementalInsertsCommand tests the stored
        ' CreationDate, an uploaded row is judged by the client's value rather than by when it
        ' arrived.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Options (" & _
                    "[OptionID], [ValueType], [ValueString], [ValueDate], " & _
                    "[ValueNumber], [LastEditDate], [CreationDate]) " & _
                    "VALUES (@OptionID, @ValueType, @ValueString, @ValueDate, " & _
                    "@ValueNumber, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OptionID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueType", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueString", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueNumber", System.Data.SqlDbType.[Real]))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))

        ' The framework reads this output after an apply command runs; 0 means the row was not
        ' written, which it handles as a conflict instead of a success. Each command needs its own
        ' parameter object, so the variable is reassigned for the delete and the update.
        Dim param As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' ***************************************************************
        ' Creating Delete Command
        ' ***************************************************************
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete runs only when the client forces it or the server row is unchanged since the
        ' client last received changes. Example: with a last received anchor of 10:00, a row
        ' edited on the server at 10:02 fails LastEditDate <= 10:00, so nothing is deleted and
        ' @sync_row_count is 0. A missing OptionID also gives 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Options " & _
                    "WHERE ([OptionID] = @OptionID) AND " & _
                    "(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OptionID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))

        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' ***************************************************************
        ' Creating Update Command
        ' ***************************************************************
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Uses the same guard as the delete. The SET list also overwrites CreationDate with the
        ' client's value, which can move the row into or out of later insert and update windows.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Options SET [ValueType] = @ValueType, " & _
                    "[ValueString] = @ValueString, [ValueDate] = @ValueDate, " & _
                    "[ValueNumber] = @ValueNumber, [LastEditDate] = @LastEditDate, " & _
                    "[CreationDate] = @CreationDate " & _
                    "WHERE ([OptionID] = @OptionID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueType", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueString", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ValueNumber", System.Data.SqlDbType.[Real]))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OptionID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))

        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' ***************************************************************
        '
        ' Creating Command to select the Conflict version of the Deleted row
        '
        ' ***************************************************************
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Runs when a client change could not be applied, to find whether the server has already
        ' deleted the row; the DeletionDate returned is the value that the deletes window tests.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OptionID], [DeletionDate] FROM dbo.Options_Tombstone WHERE ([OptionID] = @OptionID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OptionID", System.Data.SqlDbType.UniqueIdentifier))

        ' ***************************************************************
        '
        ' Creating Command to select the Conflict version of the Updated row
        '
        ' ***************************************************************
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Returns the full current server row with the same columns as the incremental selects, so
        ' the server version can be set against the client's.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OptionID], [ValueType], [ValueString], [ValueDate], [ValueNumber], [LastEditDate], [CreationDate] FROM dbo.Options WHERE ([OptionID] = @OptionID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OptionID", System.Data.SqlDbType.UniqueIdentifier))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental adds
        '
        ' ***************************************************************
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' The lower bound is exclusive and the upper bound inclusive, so back-to-back windows
        ' neither repeat nor skip a row. Example: in window (10:00, 10:05], a row created at 10:05
        ' is sent now, and one created at 10:00 went out in the previous window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OptionID], [ValueType], [ValueString], " & _
                    "[ValueDate], [ValueNumber], [LastEditDate], [CreationDate] " & _
                    "FROM dbo.Options WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental deletes
        '
        ' ***************************************************************
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' @sync_initialized = 1 is false on a client's first sync, so no tombstones are sent then.
        ' Later syncs send deletions whose DeletionDate falls in the window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OptionID], [DeletionDate] " & _
                          "FROM dbo.Options_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental updates
        '
        ' ***************************************************************
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' CreationDate <= last received anchor keeps rows created in this window out of the
        ' updates, so each row is sent only once. Example for (10:00, 10:05]: a row created at
        ' 9:00 and edited at 10:02 is an update, while one created at 10:03 and edited at 10:04
        ' goes out only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OptionID], [ValueType], [ValueString], " & _
                        "[ValueDate], [ValueNumber], [LastEditDate], [CreationDate] " & _
                        "FROM dbo.Options WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

#End Region

#Region " SyncAdapter properties "

    ''' <summary>
    ''' TableName pairs this adapter with the sync table of the same name, so "Options" must match
    ''' the name the sync agent uses for this table.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' -- Setting the name of the primary table
        Me.TableName = "Options"

    End Sub

#End Region

End Class
