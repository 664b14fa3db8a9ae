' Defines the Sync Framework server adapter for dbo.ObjectAttachments, pairing attachment metadata
' rows between server and client. The constructor sets eight SQL commands and then the table name.
' The insert, update and delete commands apply client changes and report @@rowcount through
' @sync_row_count. When a write touches no row, two lookup commands fetch the server row or its
' tombstone in dbo.ObjectAttachments_Tombstone for conflict handling. Three window queries select
' outgoing inserts, updates and deletes: by CreationDate, by LastEditDate, and by DeletionDate,
' each bounded by the last and new received anchors.
Option Strict Off
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server

Public Class ObjectAttachmentsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    
    ''' <summary>
    ''' The commands must be set before the table name only by convention; both are needed before
    ''' the provider uses the adapter.
    ''' </summary>
    Public Sub New()
        MyBase.New
        initializeCommands
        initializeAdapterProperties
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub initializeCommands()
        ' Inserts a client-created attachment row keyed by AttachmentID, copying the file details
        ' and both timestamps exactly as the client sent them.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ObjectAttachments ([AttachmentID], [SourceObjectID], [SourceObje"& _ 
            "ctTypeID], [FileName], [Title], [LastEditDate], [CreationDate], [Note], [Create"& _ 
            "dByUserID], [FileLen], [FileEncoding], [FileHashMode], [FileHash], [FileUploade"& _ 
            "d]) VALUES (@AttachmentID, @SourceObjectID, @SourceObjectTypeID, @FileName, @Tit"& _ 
            "le, @LastEditDate, @CreationDate, @Note, @CreatedByUserID, @FileLen, @FileEncodi"& _ 
            "ng, @FileHashMode, @FileHash, @FileUploaded) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AttachmentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreatedByUserID", System.Data.SqlDbType.UniqueIdentifier))
        ' FileLen is a 64-bit integer, so file sizes beyond the Int range are carried;
        ' FileEncoding and FileHashMode are TinyInt, limited to 0 through 255.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileLen", System.Data.SqlDbType.BigInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileEncoding", System.Data.SqlDbType.TinyInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileHashMode", System.Data.SqlDbType.TinyInt))
        ' FileHash is sent as variable-length binary, so hashes of different lengths fit the same
        ' parameter.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileHash", System.Data.SqlDbType.VarBinary))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileUploaded", System.Data.SqlDbType.DateTime))
        ' @sync_row_count is an output; after execution the framework reads it, and 0 means the
        ' insert did not take effect and is handled as a failed apply.
        Dim _ObjectAttachmentsInsertCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _ObjectAttachmentsInsertCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _ObjectAttachmentsInsertCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(_ObjectAttachmentsInsertCommandSyncRowCountParam)
        ' Deletes the server row only when it was last edited at or before the client's last
        ' received anchor, or when the write is forced. Example: anchor 14:00, server edit 14:30,
        ' not forced gives 0 rows and a reported conflict instead of losing the newer server edit.
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ObjectAttachments WHERE ([AttachmentID] = @AttachmentID) AND (@s"& _ 
            "ync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync"& _ 
            "_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AttachmentID", System.Data.SqlDbType.UniqueIdentifier))
        ' Set to 1 by the framework when it re-applies a change after a conflict was resolved for
        ' the client, skipping the LastEditDate check.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim _ObjectAttachmentsDeleteCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _ObjectAttachmentsDeleteCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _ObjectAttachmentsDeleteCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(_ObjectAttachmentsDeleteCommandSyncRowCountParam)
        ' Overwrites every non-key column, FileHash and FileUploaded included, under the same
        ' anchor guard as the delete. If the AttachmentID is missing on the server the row count
        ' is also 0, and the conflict lookups below tell the two cases apart.
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.ObjectAttachments SET [SourceObjectID] = @SourceObjectID, [SourceObjec"& _ 
            "tTypeID] = @SourceObjectTypeID, [FileName] = @FileName, [Title] = @Title, [LastE"& _ 
            "ditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Note] = @Note, [Creat"& _ 
            "edByUserID] = @CreatedByUserID, [FileLen] = @FileLen, [FileEncoding] = @FileEnco"& _ 
            "ding, [FileHashMode] = @FileHashMode, [FileHash] = @FileHash, [FileUploaded] = @"& _ 
            "FileUploaded WHERE ([AttachmentID] = @AttachmentID) AND (@sync_force_write = 1 O"& _ 
            "R ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcou"& _ 
            "nt"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreatedByUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileLen", System.Data.SqlDbType.BigInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileEncoding", System.Data.SqlDbType.TinyInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileHashMode", System.Data.SqlDbType.TinyInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileHash", System.Data.SqlDbType.VarBinary))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FileUploaded", System.Data.SqlDbType.DateTime))
        ' AttachmentID is listed last because it is used only in the WHERE clause; SqlClient
        ' matches parameters by name, so moving it changes nothing.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AttachmentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim _ObjectAttachmentsUpdateCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _ObjectAttachmentsUpdateCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _ObjectAttachmentsUpdateCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(_ObjectAttachmentsUpdateCommandSyncRowCountParam)
        ' Looks up the tombstone for an attachment after a failed write; a hit means the server
        ' deleted it, reported with its DeletionDate.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AttachmentID], [DeletionDate] FROM dbo.ObjectAttachments_Tombstone WHERE "& _ 
            "([AttachmentID] = @AttachmentID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AttachmentID", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the server's live copy of the attachment after a failed write, so conflict
        ' handling can compare it with the client's version.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AttachmentID], [SourceObjectID], [SourceObjectTypeID], [FileName], [Title"& _ 
            "], [LastEditDate], [CreationDate], [Note], [CreatedByUserID], [FileLen], [FileEnc"& _ 
            "oding], [FileHashMode], [FileHash], [FileUploaded] FROM dbo.ObjectAttachments WH"& _ 
            "ERE ([AttachmentID] = @AttachmentID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AttachmentID", System.Data.SqlDbType.UniqueIdentifier))
        ' Selects attachments created in (last anchor, new anchor]. Example: last 08:00, new
        ' 08:10; created 08:00 was sent in the previous window, while created 08:10 is sent now
        ' and not again next time.
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AttachmentID], [SourceObjectID], [SourceObjectTypeID], [FileName], [Title"& _ 
            "], [LastEditDate], [CreationDate], [Note], [CreatedByUserID], [FileLen], [FileEnc"& _ 
            "oding], [FileHashMode], [FileHash], [FileUploaded] FROM dbo.ObjectAttachments WH"& _ 
            "ERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new"& _ 
            "_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' Tombstones are sent only when @sync_initialized is 1; on a first sync the client has
        ' nothing to delete, so the query returns no rows.
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AttachmentID], [DeletionDate] FROM dbo.ObjectAttachments_Tombstone WHERE "& _ 
            "(@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Dele"& _ 
            "tionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Edited rows are sent as updates only if they existed before the last anchor. Example:
        ' last 08:00, new 08:10; created 07:00 and edited 08:05 is an update; created 08:02 and
        ' edited 08:05 goes out once, as an insert only.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AttachmentID], [SourceObjectID], [SourceObjectTypeID], [FileName], [Title"& _ 
            "], [LastEditDate], [CreationDate], [Note], [CreatedByUserID], [FileLen], [FileEnc"& _ 
            "oding], [FileHashMode], [FileHash], [FileUploaded] FROM dbo.ObjectAttachments WH"& _ 
            "ERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new"& _ 
            "_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub initializeAdapterProperties()
        ' Names the table this adapter serves; the framework matches it against the client-side
        ' table of the same name.
        MyBase.TableName = "ObjectAttachments"
    End Sub
End Class
