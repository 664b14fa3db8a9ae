' Builds the server-side Sync Framework commands for dbo.Products: they read the changes made
' since a client's last sync and apply that client's inserts, updates and deletes back to the
' table. Changed rows are found by comparing the CreationDate and LastEditDate columns with
' DateTime anchors. Deletions are read from dbo.Products_Tombstone. The framework fills every
' @sync_ parameter itself and reads the @sync_row_count output after each write, so these
' parameter names and types must match what it supplies.
Option Strict On
Option Explicit On

Imports System.Data
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient

Public Class ProductsSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' Both setup steps run once per instance, and the commands and TableName must be in place
    ''' before the framework uses the adapter.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' Applies a client-created row with all seven columns as sent. The trailing SET copies
        ' @@rowcount into the output parameter: 1 tells the framework the row was written, and 0
        ' tells it the insert was not applied.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Products ([ProductId], [Name], [Description], [Order], [Enabled]," & _
            " [LastEditDate], [CreationDate]) VALUES (@ProductId, @Name, @Description, @Order" & _
            ", @Enabled, @LastEditDate, @CreationDate)" & " " & "SET @sync_row_count = @@" & _
            "rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' SqlClient binds these text-command parameters by name, so each name must match a
        ' placeholder in the SQL, but the order they are added in has no effect.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim param As New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' Deletes only when the server row has not been edited since the client's last download
        ' (LastEditDate <= last anchor), or when @sync_force_write is 1. Example: anchor 10:00 and
        ' a server edit at 10:30 means no row is deleted and @sync_row_count is 0, so the
        ' framework sees the change as not applied.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Products WHERE ([ProductId] = @ProductId) AND (@sync_force_write " & _
            "= 1 OR ([LastEditDate] <= @sync_last_received_anchor))" & " " & "SET @sync" & _
            "_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        ' Each command needs a new parameter object, because one SqlParameter cannot belong to two
        ' parameter collections at once.
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' Uses the same unchanged-or-forced guard as the delete and overwrites every non-key
        ' column with the client's values, including CreationDate.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Products SET [Name] = @Name, [Description] = @Description, [Order] = @O" & _
            "rder, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] = @Cr" & _
            "eationDate WHERE ([ProductId] = @ProductId) AND (@sync_force_write = 1 OR ([Last" & _
            "EditDate] <= @sync_last_received_anchor))" & " " & "SET @sync_row_count = @@ro" & _
            "wcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProductId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        ' Used in conflict handling to check whether the target row was deleted on the server, by
        ' looking it up in the tombstone table.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ProductId], [DeletionDate] FROM dbo.Products_Tombstone WHERE ([ProductId]" & _
            " = @ProductId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProductId", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the server's current copy of the row, so it can be compared with a client change
        ' that was not applied.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ProductId], [Name], [Description], [Order], [Enabled], [LastEditDate], [Cr" & _
            "eationDate] FROM dbo.Products WHERE ([ProductId] = @ProductId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ProductId", System.Data.SqlDbType.UniqueIdentifier))
        ' New rows are those whose CreationDate falls in (last anchor, new anchor]. The strict
        ' lower bound keeps rows sent in the previous sync from being sent again.
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ProductId], [Name], [Description], [Order], [Enabled], [LastEditDate], [Cr" & _
            "eationDate] FROM dbo.Products WHERE ([CreationDate] > @sync_last_received_ancho" & _
            "r AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Takes tombstone rows in the same window, but only when @sync_initialized is 1; otherwise
        ' the result is empty.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ProductId], [DeletionDate] FROM dbo.Products_Tombstone WHERE (@sync_initia" & _
            "lized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= " & _
            "@sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' The CreationDate <= last anchor test keeps rows created in this window out of the
        ' updates, because they already go out as inserts. Example: with anchors 10:00 and 11:00,
        ' a row created at 10:20 and edited at 10:40 is sent once, as an insert. A row created at
        ' 09:00 and edited at 10:40 is sent as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ProductId], [Name], [Description], [Order], [Enabled], [LastEditDate], [Cr" & _
            "eationDate] FROM dbo.Products WHERE ([LastEditDate] > @sync_last_received_anchor" & _
            " AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_las" & _
            "t_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The framework pairs this adapter with the sync table of the same name, so this string
        ' must match that name.
        Me.TableName = "Products"
    End Sub

End Class
