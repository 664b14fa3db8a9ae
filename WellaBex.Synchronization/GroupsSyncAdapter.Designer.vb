Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server
Imports Microsoft.Synchronization.Data

Public Class GroupsSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -- Insert Command
        Me.InsertCommand = New SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Groups ([GroupId], [Name], [Description], [LastEditDate], [CreationDate]) VALUES (@GroupId, @Name, @Description, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@GroupId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim param_InsertsyncostatusonGroups As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param_InsertsyncostatusonGroups.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param_InsertsyncostatusonGroups)


        ' -- Delete Command
        Me.DeleteCommand = New SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Groups WHERE ([GroupId] = @GroupId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@GroupId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param_DeletesyncostatusonGroups As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param_DeletesyncostatusonGroups.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param_DeletesyncostatusonGroups)


        ' -- Update Command
        Me.UpdateCommand = New SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.Groups SET [Name] = @Name, [Description] = @Description, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([GroupId] = @GroupId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@GroupId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param_UpdatesyncostatusonGroups As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param_UpdatesyncostatusonGroups.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param_UpdatesyncostatusonGroups)


        ' -- SelectConflictDeletedRows Command
        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [GroupId], [DeletionDate] FROM dbo.Groups_Tombstone WHERE ([GroupId] = @GroupId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@GroupId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectConflictUpdatedRows Command
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [GroupId], [Name], [Description], [LastEditDate], [CreationDate] FROM dbo.Groups WHERE ([GroupId] = @GroupId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@GroupId", System.Data.SqlDbType.UniqueIdentifier))


        ' -- SelectIncrementalInserts Command
        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [GroupId], [Name], [Description], [LastEditDate], [CreationDate] FROM dbo.Groups WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalDeletes Command
        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [GroupId], [DeletionDate] FROM dbo.Groups_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


        ' -- SelectIncrementalUpdates Command
        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [GroupId], [Name], [Description], [LastEditDate], [CreationDate] FROM dbo.Groups WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "Groups"
    End Sub

End Class
