' Configures a Sync Framework server adapter for the Attachments table. The constructor builds
' parameterized SQL commands that the server sync provider runs in two directions. It downloads
' rows bracketed by the @sync_last_received_anchor and @sync_new_received_anchor timestamps, and
' it applies uploaded client inserts, updates and deletes. Change detection compares the
' CreationDate, LastEditDate and tombstone DeletionDate columns with those anchors. Write commands
' report their affected-row count through @sync_row_count, and the conflict selects return the
' server's current row or tombstone when a guarded write touches nothing.
Option Strict On
Option Explicit On

Imports Microsoft.Synchronization.Data.Server

Public Class AttachmentsSyncAdapter
    
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    
    ''' <summary>
    ''' Builds every command and then sets the table name, so a newly constructed adapter needs no
    ''' further setup before it is given to a provider.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' Assigns the seven SyncAdapter commands. Parameters with the sync_ prefix are filled by the
    ''' framework each session. The others are bound by name to the same-named columns of the row
    ''' being applied, so column lists and parameter names must stay in step when the table changes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Inserts the uploaded row with its client-side AttachmentId and timestamps unchanged.
        ' Copying @@rowcount into @sync_row_count in the same batch lets the provider tell an
        ' insert that wrote one row from one that wrote none.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Attachments ([AttachmentId], [Title], [Path], [DocumentType], [C"& _
            "ontactId], [LastEditDate], [CreationDate], [Note]) VALUES (@AttachmentId, @Titl"& _
            "e, @Path, @DocumentType, @ContactId, @LastEditDate, @CreationDate, @Note) SET @"& _
            "sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AttachmentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Title", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Path", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DocumentType", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Note", Global.System.Data.SqlDbType.NVarChar))
        ' @sync_row_count must be an output parameter because the provider reads it back after
        ' execution. Each of the three write commands gets its own instance because one
        ' SqlParameter cannot sit in two commands' collections.
        Dim Global_syncrowcountParam As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(Global_syncrowcountParam)
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Deletes only when @sync_force_write is 1, or when the server row has not been edited
        ' since the client's last download, meaning LastEditDate is at or before the last received
        ' anchor. Example: with an anchor of 10:00 and a server edit at 10:20 the WHERE is false,
        ' @sync_row_count is 0, and the delete surfaces as a conflict instead of discarding the
        ' newer server edit.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Attachments WHERE ([AttachmentId] = @AttachmentId) AND (@sync_fo"& _
            "rce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_c"& _
            "ount = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AttachmentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim Global_syncrowcountParam1 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam1.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(Global_syncrowcountParam1)
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Uses the same guard as the delete, so a client update overwrites only rows unchanged on
        ' the server since the last anchor. It also copies the client's LastEditDate and
        ' CreationDate, so later download windows are computed from the client's stamps.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Attachments SET [Title] = @Title, [Path] = @Path, [DocumentType] = @Do"& _
            "cumentType, [ContactId] = @ContactId, [LastEditDate] = @LastEditDate, [Creation"& _
            "Date] = @CreationDate, [Note] = @Note WHERE ([AttachmentId] = @AttachmentId) AND"& _
            " (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @"& _
            "sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Title", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Path", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DocumentType", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Note", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AttachmentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim Global_syncrowcountParam2 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam2.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(Global_syncrowcountParam2)
        ' Looks up the tombstone entry for a key, so that a client change aimed at a row already
        ' deleted on the server can be reported as a conflict with a deleted row.
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AttachmentId], [DeletionDate] FROM dbo.Attachments_Tombstone WHERE ([Atta"& _
            "chmentId] = @AttachmentId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AttachmentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the server's current version of the row by key, for conflict reporting when a
        ' guarded update or delete affected zero rows.
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AttachmentId], [Title], [Path], [DocumentType], [ContactId], [LastEditDat"& _
            "e], [CreationDate], [Note] FROM dbo.Attachments WHERE ([AttachmentId] = @Attachm"& _
            "entId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AttachmentId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' New rows are those whose CreationDate falls after the last anchor and at or before the
        ' new one. Because of this half-open window, consecutive sessions neither repeat nor skip
        ' a row at the boundary. These download queries read dbo.CompatibleAttachments, while the
        ' writes and conflict lookups use dbo.Attachments.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AttachmentId], [Title], [Path], [DocumentType], [ContactId], [LastEditDat"& _
            "e], [CreationDate], [Note] FROM dbo.CompatibleAttachments WHERE ([CreationDate] "& _
            "> @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Deletions come from the tombstone table over the same window. The @sync_initialized = 1
        ' test makes this query return nothing until the client has completed an initial
        ' synchronization.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AttachmentId], [DeletionDate] FROM dbo.Attachments_Tombstone WHERE (@sync"& _
            "_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDa"& _
            "te] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' The extra CreationDate <= last anchor test keeps rows created inside the window out of
        ' the update set, since the insert query already sends them. Example with anchors 10:00
        ' and 11:00: a row created at 10:30 and edited at 10:45 goes only as an insert, while one
        ' created at 09:00 and edited at 10:45 goes as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AttachmentId], [Title], [Path], [DocumentType], [ContactId], [LastEditDat"& _
            "e], [CreationDate], [Note] FROM dbo.CompatibleAttachments WHERE ([LastEditDate] "& _
            "> @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND"& _
            " [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        ' Names the synchronized table this adapter serves; it has to match the table name used
        ' for Attachments on the client side of the session.
        Me.TableName = "Attachments"
    End Sub
End Class
