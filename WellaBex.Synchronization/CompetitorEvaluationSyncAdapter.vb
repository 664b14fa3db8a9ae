' Defines the server-side sync adapter for dbo.CompetitorEvaluation. It builds the parameterized
' SQL that the Sync Services framework runs to pull rows created, edited or deleted between two
' DateTime anchors, and to apply inserts, updates and deletes coming from a client. Change
' detection relies on the CreationDate and LastEditDate columns and on a separate
' CompetitorEvaluation_Tombstone table that holds a DeletionDate per removed key. Updates and
' deletes are guarded by the last received anchor. When that guard rejects a change, the two
' conflict selects let the framework look at the server's copy of the row.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server

Public Class CompetitorEvaluationSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' The base adapter is constructed first, then every command, then TableName. A new instance
    ''' therefore needs no further setup before the framework can use it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand
        ' Writes the client's row with all of its columns, including the client's own CreationDate
        ' and LastEditDate, so the server copy keeps the client's timestamps. The same batch
        ' copies @@rowcount into @sync_row_count. The framework reads that output to learn whether
        ' the apply took effect, and a 0 counts as a failed apply.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.CompetitorEvaluation ([CompetitorEvaluationId], [Position], [Rank" & _
            "], [OpportunityId], [UniqueAdvantage], [AccountId], [LastEditDate], [CreationDat" & _
            "e]) VALUES (@CompetitorEvaluationId, @Position, @Rank, @OpportunityId, @UniqueAd" & _
            "vantage, @AccountId, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowco" & _
            "unt"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CompetitorEvaluationId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Position", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Rank", SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@UniqueAdvantage", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))

        ' This parameter is output-only: the batch sets it and the framework reads it afterwards,
        ' so no input value is supplied.
        Dim p1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p1.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(p1)

        Me.DeleteCommand = New SqlCommand
        ' Deletes the server row only if it has not been edited since the client's last sync,
        ' unless @sync_force_write is 1. Example: with a last received anchor of 10:00 and a
        ' server LastEditDate of 10:30, no rows match, so @sync_row_count is 0 and the framework
        ' treats this as a conflict. With a LastEditDate of 09:45 the row is deleted and the count
        ' is 1.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.CompetitorEvaluation WHERE ([CompetitorEvaluationId] = @Competito" & _
            "rEvaluationId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_recei" & _
            "ved_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@CompetitorEvaluationId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p2.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(p2)

        Me.UpdateCommand = New SqlCommand
        ' Uses the same anchor guard as the delete and also overwrites CreationDate with the
        ' client's value. The key appears only in the WHERE clause, so an update never changes a
        ' row's identity. A key that no longer exists on the server also yields a count of 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.CompetitorEvaluation SET [Position] = @Position, [Rank] = @Rank, [Oppo" & _
            "rtunityId] = @OpportunityId, [UniqueAdvantage] = @UniqueAdvantage, [AccountId] =" & _
            " @AccountId, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHER" & _
            "E ([CompetitorEvaluationId] = @CompetitorEvaluationId) AND (@sync_force_write = " & _
            "1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@row" & _
            "count"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Position", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Rank", SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@UniqueAdvantage", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CompetitorEvaluationId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p3 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p3.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(p3)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' After a rejected apply, this shows whether the row was deleted on the server. A
        ' tombstone hit returns the key with its DeletionDate.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [CompetitorEvaluationId], [DeletionDate] FROM dbo.CompetitorEvaluation_Tomb" & _
            "stone WHERE ([CompetitorEvaluationId] = @CompetitorEvaluationId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@CompetitorEvaluationId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Fetches the live server row by key, so the framework can compare it with the client's
        ' change when an update or delete was refused.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [CompetitorEvaluationId], [Position], [Rank], [OpportunityId], [UniqueAdvan" & _
            "tage], [AccountId], [LastEditDate], [CreationDate] FROM dbo.CompetitorEvaluation" & _
            " WHERE ([CompetitorEvaluationId] = @CompetitorEvaluationId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@CompetitorEvaluationId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' Rows whose CreationDate lies in the window (last anchor, new anchor] count as new to the
        ' client. Example: for a 10:00–11:00 window, a row created at 11:00 is picked and one
        ' created at exactly 10:00 is not. The 10:00 row was already covered by the previous
        ' window's upper bound, so it is never sent twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [CompetitorEvaluationId], [Position], [Rank], [OpportunityId], [UniqueAdvan" & _
            "tage], [AccountId], [LastEditDate], [CreationDate] FROM dbo.CompetitorEvaluation" & _
            " WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_" & _
            "new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' The @sync_initialized = 1 test returns nothing on a client's first sync, when it has no
        ' rows to remove. On later syncs, tombstones whose DeletionDate falls inside the same
        ' half-open window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [CompetitorEvaluationId], [DeletionDate] FROM dbo.CompetitorEvaluation_Tomb" & _
            "stone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_ancho" & _
            "r AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' The extra CreationDate <= last anchor test stops a row from going out as both an insert
        ' and an update. Example: for a 10:00–11:00 window, a row created at 09:00 and edited at
        ' 10:30 is an update. A row created at 10:15 and edited at 10:30 goes only through the
        ' insert select.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [CompetitorEvaluationId], [Position], [Rank], [OpportunityId], [UniqueAdvan" & _
            "tage], [AccountId], [LastEditDate], [CreationDate] FROM dbo.CompetitorEvaluation" & _
            " WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_" & _
            "new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Names the table this adapter serves within the sync framework. The SQL above spells out
    ''' dbo.CompetitorEvaluation separately, so renaming one does not rename the other.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "CompetitorEvaluation"
    End Sub

End Class
