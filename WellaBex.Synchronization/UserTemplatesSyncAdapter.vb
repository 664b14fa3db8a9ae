' Gives the UserTemplates table the same synchronization commands as DocumentItemsSyncAdapter,
' keyed by TemplateId. SQL text commands apply inserts, anchor-guarded updates and deletes, fetch
' conflicting rows, and list changes between two DateTime anchors using CreationDate, LastEditDate
' and UserTemplates_Tombstone. Template content is held in an Image column (BinaryTemplate) and an
' NText column (TextTemplate), so every inserted, updated, enumerated or conflicting row carries
' both in full. The constructor builds the commands and sets TableName, and the base class runs
' them and reads @sync_row_count after each write.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class UserTemplatesSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' The provider pairs this adapter with a sync table through this name, so it has to match the
    ''' configured table name exactly.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "UserTemplates"
    End Sub

    ''' <summary>
    ''' The attribute makes the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeCommands()
            Me.InsertCommand = New SqlClient.SqlCommand()
            ' The insert has no anchor guard, so any incoming row is attempted as is. @@rowcount
            ' is read in the very next statement because any statement in between would reset it.
            Me.InsertCommand.CommandText = "INSERT INTO dbo.UserTemplates ([TemplateId], [UserId], [TemplateTypeId], [Templa" &
                "teIndex], [TemplateName], [StorageDriverId], [BinaryTemplate], [TextTemplate], [" &
                "LastEditDate], [CreationDate]) VALUES (@TemplateId, @UserId, @TemplateTypeId, @T" &
                "emplateIndex, @TemplateName, @StorageDriverId, @BinaryTemplate, @TextTemplate, @" &
                "LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
            Me.InsertCommand.CommandType = CommandType.Text
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateTypeId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateIndex", SqlDbType.Int))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateName", SqlDbType.NVarChar))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@StorageDriverId", SqlDbType.UniqueIdentifier))
            ' Image and NText are SQL Server's legacy large-value types. With no size given, each
            ' parameter's length is taken from the value at execution.
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@BinaryTemplate", SqlDbType.Image))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TextTemplate", SqlDbType.NText))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
            ' Each write command needs its own output parameter object, because one SqlParameter
            ' cannot belong to two collections. A returned 0 is what the sync framework reads as a
            ' failed apply.
            Dim paramsync_row_count As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count.Direction = ParameterDirection.Output
            Me.InsertCommand.Parameters.Add(paramsync_row_count)

            Me.DeleteCommand = New SqlClient.SqlCommand()
            ' With @sync_last_received_anchor at 10:00 and the server row last edited at 10:05,
            ' the delete matches nothing unless @sync_force_write is 1, so the count is 0 and the
            ' newer server template is kept.
            Me.DeleteCommand.CommandText = "DELETE FROM dbo.UserTemplates WHERE ([TemplateId] = @TemplateId) AND (@sync_forc" &
                "e_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_cou" &
                "nt = @@rowcount"
            Me.DeleteCommand.CommandType = CommandType.Text
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateId", SqlDbType.UniqueIdentifier))
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Dim paramsync_row_count1 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count1.Direction = ParameterDirection.Output
            Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

            Me.UpdateCommand = New SqlClient.SqlCommand()
            ' Both large columns are rewritten in full on every applied update, even if only the
            ' name or index changed. The same anchor guard as the delete blocks overwriting
            ' server-side edits made after the client's last sync.
            Me.UpdateCommand.CommandText = "UPDATE dbo.UserTemplates SET [UserId] = @UserId, [TemplateTypeId] = @TemplateType" &
                "Id, [TemplateIndex] = @TemplateIndex, [TemplateName] = @TemplateName, [StorageDr" &
                "iverId] = @StorageDriverId, [BinaryTemplate] = @BinaryTemplate, [TextTemplate] =" &
                " @TextTemplate, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate W" &
                "HERE ([TemplateId] = @TemplateId) AND (@sync_force_write = 1 OR ([LastEditDate] <" &
                "= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
            Me.UpdateCommand.CommandType = CommandType.Text
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateTypeId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateIndex", SqlDbType.Int))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateName", SqlDbType.NVarChar))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@StorageDriverId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@BinaryTemplate", SqlDbType.Image))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TextTemplate", SqlDbType.NText))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
            ' The key parameter is used only in the WHERE clause, and its position in the
            ' collection does not matter because text command parameters bind by name.
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Dim paramsync_row_count2 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count2.Direction = ParameterDirection.Output
            Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

            ' After a write reports 0 rows, this checks whether the template was deleted on the
            ' server, returning its key and DeletionDate or no row.
            Me.SelectConflictDeletedRowsCommand = New SqlClient.SqlCommand()
            Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TemplateId], [DeletionDate] FROM dbo.UserTemplates_Tombstone WHERE ([Temp" &
                "lateId] = @TemplateId)"
            Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
            Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateId", SqlDbType.UniqueIdentifier))

            ' This fetches the server's current template, large columns included, so the
            ' conflicting version can be compared with the incoming one.
            Me.SelectConflictUpdatedRowsCommand = New SqlClient.SqlCommand()
            Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TemplateId], [UserId], [TemplateTypeId], [TemplateIndex], [TemplateName], " &
                "[StorageDriverId], [BinaryTemplate], [TextTemplate], [LastEditDate], [CreationDa" &
                "te] FROM dbo.UserTemplates WHERE ([TemplateId] = @TemplateId)"
            Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
            Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@TemplateId", SqlDbType.UniqueIdentifier))

            ' Templates with CreationDate in the half-open window (last anchor, new anchor] are
            ' listed, so a template created at 10:30 is sent once in the (10:00, 11:00] window and
            ' never again in the next one.
            Me.SelectIncrementalInsertsCommand = New SqlClient.SqlCommand()
            Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TemplateId], [UserId], [TemplateTypeId], [TemplateIndex], [TemplateName], " &
                "[StorageDriverId], [BinaryTemplate], [TextTemplate], [LastEditDate], [CreationDa" &
                "te] FROM dbo.UserTemplates WHERE ([CreationDate] > @sync_last_received_anchor AN" &
                "D [CreationDate] <= @sync_new_received_anchor)"
            Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
            Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

            Me.SelectIncrementalDeletesCommand = New SqlClient.SqlCommand()
            ' When @sync_initialized is 0, nothing is returned, so a client that has never synced
            ' receives no deletes.
            Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TemplateId], [DeletionDate] FROM dbo.UserTemplates_Tombstone WHERE (@sync" &
                "_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDa" &
                "te] <= @sync_new_received_anchor)"
            Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_initialized", SqlDbType.Bit))
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

            Me.SelectIncrementalUpdatesCommand = New SqlClient.SqlCommand()
            ' Templates created inside the window are excluded here because the inserts query
            ' already returns them. A template created at 09:00 and edited at 10:45 appears in the
            ' (10:00, 11:00] window only as an update.
            Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TemplateId], [UserId], [TemplateTypeId], [TemplateIndex], [TemplateName], " &
                "[StorageDriverId], [BinaryTemplate], [TextTemplate], [LastEditDate], [CreationDa" &
                "te] FROM dbo.UserTemplates WHERE ([LastEditDate] > @sync_last_received_anchor AN" &
                "D [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_r" &
                "eceived_anchor)"
            Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
            Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        End Sub

    ''' <summary>
    ''' InitializeCommands sets only the commands and InitializeAdapterProperties sets only
    ''' TableName, so the order of the two calls does not change the result.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
End Class
