' Defines the server-side sync adapter for dbo.OpportunityOptionData, whose rows store a free-text
' Data value for a given option field and opportunity. It builds the SQL the Sync Services
' framework uses to download rows created, edited or deleted between two DateTime anchors and to
' upload client changes. Deleted keys are read from OpportunityOptionData_Tombstone with their
' DeletionDate. Client updates and deletes apply only when the server row is no older-than-anchor
' conflict, and the conflict selects expose the server's row or tombstone when they do not.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server

Public Class OpportunityOptionDataSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' The base constructor runs first, then the command setup, then TableName, leaving the
    ''' instance ready without further calls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand
        ' Inserts the option value exactly as the client holds it, timestamps included.
        ' @sync_row_count returns @@rowcount to the framework, where 0 means the row was not
        ' applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.OpportunityOptionData ([OpportunityOptionDataId], [OpportunityO" & _
            "ptionFieldId], [OpportunityId], [Data], [LastEditDate], [CreationDate]) VALUES (" & _
            "@OpportunityOptionDataId, @OpportunityOptionFieldId, @OpportunityId, @Data, @Las" & _
            "tEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityOptionDataId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        ' No size is given for the NVarChar parameter, so SqlClient derives it from the value
        ' bound at execution.
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))

        ' This parameter is output-only; its value comes from the SET at the end of the insert
        ' batch.
        Dim p1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p1.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(p1)

        Me.DeleteCommand = New SqlCommand
        ' Deletes only when forced or when the server row's LastEditDate is not after the last
        ' received anchor. Example: with an anchor of 08:00, a server edit at 08:20 blocks the
        ' delete and returns 0, which is a conflict. An edit at 07:50 lets the delete proceed and
        ' returns 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.OpportunityOptionData WHERE ([OpportunityOptionDataId] = @Opport" & _
            "unityOptionDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_r" & _
            "eceived_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@OpportunityOptionDataId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p2.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(p2)

        Me.UpdateCommand = New SqlCommand
        ' Overwrites the field, opportunity, Data and both timestamps under the same guard as the
        ' delete. The key stays unchanged because it appears only in the WHERE clause.
        Me.UpdateCommand.CommandText = "UPDATE dbo.OpportunityOptionData SET [OpportunityOptionFieldId] = @OpportunityOp" & _
            "tionFieldId, [OpportunityId] = @OpportunityId, [Data] = @Data, [LastEditDate] = " & _
            "@LastEditDate, [CreationDate] = @CreationDate WHERE ([OpportunityOptionDataId] =" & _
            " @OpportunityOptionDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @syn" & _
            "c_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityOptionFieldId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityOptionDataId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p3 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p3.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(p3)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' After a refused write, a row here shows the key was deleted on the server and when.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityOptionDataId], [DeletionDate] FROM dbo.OpportunityOptionData_T" & _
            "ombstone WHERE ([OpportunityOptionDataId] = @OpportunityOptionDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityOptionDataId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Fetches the server's current row by key, for the framework to weigh against the client's
        ' rejected change.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityOptionDataId], [OpportunityOptionFieldId], [OpportunityId], [D" & _
            "ata], [LastEditDate], [CreationDate] FROM dbo.OpportunityOptionData WHERE ([Oppor" & _
            "tunityOptionDataId] = @OpportunityOptionDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@OpportunityOptionDataId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' Picks rows first created inside (last anchor, new anchor]. Example: for an 08:00–09:00
        ' window, a row created at 08:00 belongs to the earlier window and one created at 09:00 to
        ' this one.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityOptionDataId], [OpportunityOptionFieldId], [OpportunityId], [D" & _
            "ata], [LastEditDate], [CreationDate] FROM dbo.OpportunityOptionData WHERE ([Crea" & _
            "tionDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_" & _
            "anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' Returns nothing while @sync_initialized is 0, on a client's first sync. Later,
        ' tombstones with a DeletionDate in the window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityOptionDataId], [DeletionDate] FROM dbo.OpportunityOptionData_T" & _
            "ombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_a" & _
            "nchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' The CreationDate <= last anchor test keeps rows that are new in this window out of the
        ' update set. Example: for an 08:00–09:00 window, a row created at 07:00 and edited at
        ' 08:40 is an update. A row created at 08:10 and edited at 08:40 is sent once, as an
        ' insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityOptionDataId], [OpportunityOptionFieldId], [OpportunityId], [D" & _
            "ata], [LastEditDate], [CreationDate] FROM dbo.OpportunityOptionData WHERE ([Last" & _
            "EditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received" & _
            "_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Gives the framework the table name this adapter serves. It is separate from the
    ''' dbo.OpportunityOptionData name embedded in the SQL.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "OpportunityOptionData"
    End Sub

End Class
