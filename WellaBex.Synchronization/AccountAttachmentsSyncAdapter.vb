' Sets up the server-side SQL commands that let the Sync Framework runtime move rows of
' dbo.AccountAttachments in and out of a synchronization session. The constructor builds every
' command and then names the table, so the adapter is complete once constructed. The three Select
' Incremental commands find changes by comparing CreationDate, LastEditDate and the tombstone
' table's DeletionDate against the DateTime anchor window the runtime passes in. Update and delete
' apply only when the stored row has not been edited since the last anchor, unless a forced write
' is requested. The two Select Conflict commands then fetch the current server state of a clashing
' row.
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Public Class AccountAttachmentsSyncAdapter
Inherits SyncAdapter

    ''' <summary>
    ''' No connection is assigned to any command here, so the commands only become runnable once the
    ''' runtime gives them one.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    ''' <summary>
    ''' The debugger steps over this method because of the attribute. Every block creates a fresh
    ''' SqlCommand and adds its parameters, so each command owns its own parameter objects even when
    ''' names repeat.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        ' ---------------------------------
        ' InsertCommand
        ' ---------------------------------
        Me.InsertCommand = New SqlCommand
        ' The insert copies every column as given, including the key. The trailing SET reports how
        ' many rows were written, which is 1 on success.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.AccountAttachments ([AccountAttachmentId], [Title], [Path], [Doc"& _ 
            "umentType], [AccountId], [LastEditDate], [CreationDate], [Note]) VALUES (@Accoun"& _ 
            "tAttachmentId, @Title, @Path, @DocumentType, @AccountId, @LastEditDate, @Creatio"& _ 
            "nDate, @Note) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text

        ' AccountAttachmentId
        Dim param0 As SqlParameter = New SqlParameter("@AccountAttachmentId", SqlDbType.UniqueIdentifier)

        ' The key is a uniqueidentifier taken from the incoming row and is not generated by the
        ' server, so the same id stays valid on every copy of the table.
        Me.InsertCommand.Parameters.Add(param0)

        ' Title
        Dim param1 As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar)

        Me.InsertCommand.Parameters.Add(param1)

        ' Path
        Dim param2 As SqlParameter = New SqlParameter("@Path", SqlDbType.NVarChar)

        Me.InsertCommand.Parameters.Add(param2)

        ' DocumentType
        Dim param3 As SqlParameter = New SqlParameter("@DocumentType", SqlDbType.NVarChar)

        Me.InsertCommand.Parameters.Add(param3)

        ' AccountId
        Dim param4 As SqlParameter = New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier)

        Me.InsertCommand.Parameters.Add(param4)

        ' LastEditDate
        Dim param5 As SqlParameter = New SqlParameter("@LastEditDate", SqlDbType.DateTime)

        Me.InsertCommand.Parameters.Add(param5)

        ' CreationDate
        Dim param6 As SqlParameter = New SqlParameter("@CreationDate", SqlDbType.DateTime)

        Me.InsertCommand.Parameters.Add(param6)

        ' Note
        Dim param7 As SqlParameter = New SqlParameter("@Note", SqlDbType.NVarChar)

        Me.InsertCommand.Parameters.Add(param7)

        ' sync_row_count
        Dim param8 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        ' Output only. The runtime reads it after execution to tell whether the change was
        ' applied.
        param8.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param8)

        ' ---------------------------------
        ' DeleteCommand
        ' ---------------------------------
        Me.DeleteCommand = New SqlCommand
        ' A row is deleted only if its LastEditDate is no later than the last received anchor, or
        ' if @sync_force_write is 1. For example, with anchor 10:00 and a row edited at 10:30,
        ' nothing is deleted, @sync_row_count is 0 and the change counts as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.AccountAttachments WHERE ([AccountAttachmentId] = @AccountAttach"& _ 
            "mentId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anc"& _ 
            "hor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text

        ' AccountAttachmentId
        Dim param9 As SqlParameter = New SqlParameter("@AccountAttachmentId", SqlDbType.UniqueIdentifier)

        Me.DeleteCommand.Parameters.Add(param9)

        ' sync_force_write
        Dim param10 As SqlParameter = New SqlParameter("@sync_force_write", SqlDbType.Bit)

        Me.DeleteCommand.Parameters.Add(param10)

        ' sync_last_received_anchor
        Dim param11 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.DeleteCommand.Parameters.Add(param11)

        ' sync_row_count
        Dim param12 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        param12.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param12)

        ' ---------------------------------
        ' UpdateCommand
        ' ---------------------------------
        Me.UpdateCommand = New SqlCommand
        ' Uses the same anchor guard as the delete. A server row edited after the last anchor is
        ' left unchanged and reports 0 rows unless the write is forced. CreationDate is
        ' overwritten too, so it should carry the row's original creation time.
        Me.UpdateCommand.CommandText = "UPDATE dbo.AccountAttachments SET [Title] = @Title, [Path] = @Path, [DocumentType"& _ 
            "] = @DocumentType, [AccountId] = @AccountId, [LastEditDate] = @LastEditDate, [Cr"& _ 
            "eationDate] = @CreationDate, [Note] = @Note WHERE ([AccountAttachmentId] = @Acco"& _ 
            "untAttachmentId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_rec"& _ 
            "eived_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text

        ' Title
        Dim param13 As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar)

        Me.UpdateCommand.Parameters.Add(param13)

        ' Path
        Dim param14 As SqlParameter = New SqlParameter("@Path", SqlDbType.NVarChar)

        Me.UpdateCommand.Parameters.Add(param14)

        ' DocumentType
        Dim param15 As SqlParameter = New SqlParameter("@DocumentType", SqlDbType.NVarChar)

        Me.UpdateCommand.Parameters.Add(param15)

        ' AccountId
        Dim param16 As SqlParameter = New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier)

        Me.UpdateCommand.Parameters.Add(param16)

        ' LastEditDate
        Dim param17 As SqlParameter = New SqlParameter("@LastEditDate", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param17)

        ' CreationDate
        Dim param18 As SqlParameter = New SqlParameter("@CreationDate", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param18)

        ' Note
        Dim param19 As SqlParameter = New SqlParameter("@Note", SqlDbType.NVarChar)

        Me.UpdateCommand.Parameters.Add(param19)

        ' AccountAttachmentId
        Dim param20 As SqlParameter = New SqlParameter("@AccountAttachmentId", SqlDbType.UniqueIdentifier)

        ' The key parameter is added after the data columns even though it appears in the WHERE
        ' clause. SqlClient binds parameters by name, so the order of Add calls does not affect
        ' the result.
        Me.UpdateCommand.Parameters.Add(param20)

        ' sync_force_write
        Dim param21 As SqlParameter = New SqlParameter("@sync_force_write", SqlDbType.Bit)

        Me.UpdateCommand.Parameters.Add(param21)

        ' sync_last_received_anchor
        Dim param22 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param22)

        ' sync_row_count
        Dim param23 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        param23.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param23)

        ' ---------------------------------
        ' SelectConflictDeletedRowsCommand
        ' ---------------------------------
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' Reads the tombstone entry for one key so the runtime can see whether and when the server
        ' deleted a row that the incoming change refers to.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountAttachmentId], [DeletionDate] FROM dbo.AccountAttachments_Tombstone"& _ 
            " WHERE ([AccountAttachmentId] = @AccountAttachmentId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text

        ' AccountAttachmentId
        Dim param24 As SqlParameter = New SqlParameter("@AccountAttachmentId", SqlDbType.UniqueIdentifier)

        Me.SelectConflictDeletedRowsCommand.Parameters.Add(param24)

        ' ---------------------------------
        ' SelectConflictUpdatedRowsCommand
        ' ---------------------------------
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Returns the full current server row for one key, with the same column list as the
        ' incremental selects, so a conflicting row can be compared column by column.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountAttachmentId], [Title], [Path], [DocumentType], [AccountId], [LastE"& _ 
            "ditDate], [CreationDate], [Note] FROM dbo.AccountAttachments WHERE ([AccountAtta"& _ 
            "chmentId] = @AccountAttachmentId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text

        ' AccountAttachmentId
        Dim param25 As SqlParameter = New SqlParameter("@AccountAttachmentId", SqlDbType.UniqueIdentifier)

        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(param25)

        ' ---------------------------------
        ' SelectIncrementalInsertsCommand
        ' ---------------------------------
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' The window is open at the start and closed at the end, so a row falls into exactly one
        ' session. With a last anchor of 10:00 and a new anchor of 11:00, a row created at 10:30
        ' is sent. A row created at 11:30 waits for the next window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountAttachmentId], [Title], [Path], [DocumentType], [AccountId], [LastE"& _ 
            "ditDate], [CreationDate], [Note] FROM dbo.AccountAttachments WHERE ([CreationDat"& _ 
            "e] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text

        ' sync_last_received_anchor
        Dim param26 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalInsertsCommand.Parameters.Add(param26)

        ' sync_new_received_anchor
        Dim param27 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalInsertsCommand.Parameters.Add(param27)

        ' ---------------------------------
        ' SelectIncrementalDeletesCommand
        ' ---------------------------------
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' When @sync_initialized is 0 this returns nothing, so deletions are sent only once an
        ' earlier sync has set a baseline. Otherwise it uses the same half-open DeletionDate
        ' window as the inserts.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountAttachmentId], [DeletionDate] FROM dbo.AccountAttachments_Tombstone"& _ 
            " WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AN"& _ 
            "D [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text

        ' sync_initialized
        Dim param28 As SqlParameter = New SqlParameter("@sync_initialized", SqlDbType.Bit)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param28)

        ' sync_last_received_anchor
        Dim param29 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param29)

        ' sync_new_received_anchor
        Dim param30 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param30)

        ' ---------------------------------
        ' SelectIncrementalUpdatesCommand
        ' ---------------------------------
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' The extra CreationDate condition keeps new rows out of the updates. With a window of
        ' 10:00 to 11:00, a row created at 10:30 and edited at 10:45 is sent only as an insert,
        ' while a row created at 09:00 and edited at 10:45 is sent as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountAttachmentId], [Title], [Path], [DocumentType], [AccountId], [LastE"& _ 
            "ditDate], [CreationDate], [Note] FROM dbo.AccountAttachments WHERE ([LastEditDat"& _ 
            "e] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor "& _ 
            "AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text

        ' sync_last_received_anchor
        Dim param31 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalUpdatesCommand.Parameters.Add(param31)

        ' sync_new_received_anchor
        Dim param32 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalUpdatesCommand.Parameters.Add(param32)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' The runtime uses this name to pair the adapter with the synchronized table of the same
        ' name.
        Me.TableName = "AccountAttachments"
    End Sub
End Class
