' Maps ActivityTypes rows into the server side of a Sync Framework synchronization. The
' constructor builds SQL commands that apply incoming inserts, updates and deletes, read the
' server row or its tombstone when a conflict arises, and select changes between two timestamp
' anchors. It then names the table those commands serve. Change tracking rests on the CreationDate
' and LastEditDate columns and on an AccountTypes_Tombstone table holding DeletionDate for removed
' rows. The framework fills the @sync_* parameters at run time and reads @sync_row_count to learn
' whether each write applied.
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.Common
Imports Microsoft.Synchronization.Data

Public Class AccountTypesSyncAdapter
    Inherits SyncAdapter
    
    ''' <summary>
    ''' Both setup steps run here so the commands exist before the adapter is handed to a provider;
    ''' neither step reads what the other sets, so their order is free.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand
        ' The row keeps the incoming AccountTypeId, LastEditDate and CreationDate as given, so
        ' these dates are what later anchor windows compare against.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountTypes ([AccountTypeId], [Name], [Description], [Order], ["& _ 
            "Enabled], [LastEditDate], [CreationDate]) VALUES (@AccountTypeId, @Name, @Descri"& _ 
            "ption, @Order, @Enabled, @LastEditDate, @CreationDate) SET @sync_row_count = @@ro"& _ 
            "wcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountTypeId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' Captures @@rowcount straight after the statement; a value of 0 tells the framework the
        ' write did not apply, and the row is handled as a conflict instead of being counted as
        ' synced.
        Dim paramrowsapplied As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramrowsapplied)
        Me.DeleteCommand = New SqlCommand
        ' The delete goes through only if the server row was not edited after the last received
        ' anchor, or if @sync_force_write is 1. Example: last anchor 10:00 and a server edit at
        ' 10:30 gives 10:30 <= 10:00, which is false, so nothing is deleted and a row count of 0
        ' reports the conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountTypes WHERE ([AccountTypeId] = @AccountTypeId) AND (@sync_"& _ 
            "force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row"& _ 
            "_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@AccountTypeId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramrowsapplied1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied1.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramrowsapplied1)
        Me.UpdateCommand = New SqlCommand
        ' Uses the same guard as the delete, so a server edit after the last anchor blocks the
        ' overwrite unless forced. Every non-key column is replaced, CreationDate included.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountTypes SET [Name] = @Name, [Description] = @Description, [Order] "& _ 
            "= @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEditDate, [CreationDate] ="& _ 
            " @CreationDate WHERE ([AccountTypeId] = @AccountTypeId) AND (@sync_force_write ="& _ 
            " 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@ro"& _ 
            "wcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Order", SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Enabled", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        ' SqlClient binds parameters by name, so adding the key after the SET values need not
        ' match its position in the statement text.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountTypeId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramrowsapplied2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramrowsapplied2.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramrowsapplied2)
        ' Looks the key up in the tombstone table so conflict handling can tell whether, and when,
        ' the server deleted the row.
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountTypeId], [DeletionDate] FROM dbo.AccountTypes_Tombstone WHERE ([Acc"& _ 
            "ountTypeId] = @AccountTypeId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@AccountTypeId", SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], "& _ 
            "[CreationDate] FROM dbo.AccountTypes WHERE ([AccountTypeId] = @AccountTypeId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@AccountTypeId", SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' The window excludes the last anchor and includes the new one, so consecutive syncs
        ' neither skip nor repeat a row. Example: with anchors 10:00 and 11:00, a row created at
        ' 10:00 went out with the previous sync and one created at 10:45 goes out now.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], "& _ 
            "[CreationDate] FROM dbo.AccountTypes WHERE ([CreationDate] > @sync_last_received"& _ 
            "_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' When @sync_initialized is 0 the WHERE clause is false for every row, so no deletions are
        ' sent; after that, only tombstones dated inside the anchor window are returned.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountTypeId], [DeletionDate] FROM dbo.AccountTypes_Tombstone WHERE (@syn"& _ 
            "c_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionD"& _ 
            "ate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' The CreationDate <= last-anchor test keeps rows created in this window out of the
        ' updates, because the inserts query already returns them. Example: with anchors 10:00 and
        ' 11:00, a row created at 09:00 and edited at 10:30 is an update, while one created at
        ' 10:20 and edited at 10:40 is only an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountTypeId], [Name], [Description], [Order], [Enabled], [LastEditDate], "& _ 
            "[CreationDate] FROM dbo.AccountTypes WHERE ([LastEditDate] > @sync_last_received"& _ 
            "_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @s"& _ 
            "ync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Identifies the sync table these commands serve; changes selected and applied through
        ' this adapter are reported under this name.
        Me.TableName = "AccountTypes"
    End Sub
End Class
