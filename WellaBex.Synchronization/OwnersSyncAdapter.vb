' Defines the server-side sync adapter for the Owners table on the same SyncAdapter base class.
' The constructor sets up insert, update and delete commands for uploads, each keyed by
' OwnerElementID and reporting @@rowcount through @sync_row_count, plus a single download query.
' Downloads select rows by OwnerSetOn inside the anchor window, so ownership rows reach clients
' only through the incremental insert query.
Imports Microsoft.Synchronization.Data.Server
Imports Microsoft.Synchronization.Data
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class OwnersSyncAdapter
    Inherits SyncAdapter

    #Region " Constructor "
    ''' <summary>
    ''' Builds the commands first, then sets the table name.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub
    #End Region

    #Region " Methods "
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' -- InsertCommand
        Me.InsertCommand = New SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Owners ([OwnerElementID], [ObjectID], [ObjectTypeID], [PermissionID], [OwnerID], [OwnerSetByUserID], [OwnerSetOn]) VALUES (@OwnerElementID, @ObjectID, @ObjectTypeID, @PermissionID, @OwnerID, @OwnerSetByUserID, @OwnerSetOn) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerElementID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@PermissionID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerSetByUserID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerSetOn", SqlDbType.DateTime))
        Dim param As New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' -- DeleteCommand
        Me.DeleteCommand = New SqlCommand
        ' Unlike the activities adapter, this delete has no anchor guard, so a client delete
        ' removes the server row whatever its last change. @sync_row_count is 0 only when no row
        ' has that OwnerElementID.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Owners WHERE ([OwnerElementID] = @OwnerElementID) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@OwnerElementID", SqlDbType.UniqueIdentifier))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' -- UpdateCommand
        Me.UpdateCommand = New SqlCommand
        ' Overwrites all non-key columns by OwnerElementID without a timestamp check. A zero row
        ' count here means the row does not exist on the server.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Owners SET [ObjectID] = @ObjectID, [ObjectTypeID] = @ObjectTypeID, [PermissionID] = @PermissionID, [OwnerID] = @OwnerID, [OwnerSetByUserID] = @OwnerSetByUserID, [OwnerSetOn] = @OwnerSetOn WHERE ([OwnerElementID] = @OwnerElementID) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ObjectID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ObjectTypeID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@PermissionID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerSetByUserID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerSetOn", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerElementID", SqlDbType.UniqueIdentifier))
        param = New SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' -- SelectIncrementalInsertsCommand
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' OwnerSetOn acts as the change timestamp: a row is downloaded when it falls after the
        ' last anchor and at or before the new one. Example: a window from 10:00 to 11:00 sends a
        ' row set at 11:00 but not one set at 10:00, which belonged to the earlier session. A row
        ' whose OwnerSetOn later moves into a newer window is returned again by this same query.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OwnerElementID], [ObjectID], [ObjectTypeID], [PermissionID], [OwnerID], [OwnerSetByUserID], [OwnerSetOn] FROM dbo.Owners WHERE ([OwnerSetOn] > @sync_last_received_anchor AND [OwnerSetOn] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' Pairs this adapter with the client table of the same name in the sync session.
        Me.TableName = "Owners"
    End Sub
    #End Region

End Class
