' Supplies the server half of Opportunities synchronization. The constructor fills the inherited
' SyncAdapter command slots with SQL that selects rows created, edited or tombstoned between two
' anchor timestamps for download, and that applies uploaded client inserts, updates and deletes.
' The provider fills the sync_ parameters each session and binds the remaining ones by name to the
' columns of each row it applies. Writes are guarded by comparing LastEditDate with the last
' received anchor, and a zero @sync_row_count sends the provider to the conflict selects. Here
' every select reads dbo.Opportunities directly.
Option Strict On
Option Explicit On

Imports Microsoft.Synchronization.Data.Server

Public Class OpportunitiesSyncAdapter
    
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    
    ''' <summary>
    ''' All configuration happens during construction, so changing the table's shape means editing
    ''' InitializeCommands; no other member of the class touches the commands.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' The twenty-one data columns appear in five SQL texts: the insert list, the update SET list,
    ''' the conflict select and the two incremental selects. They also appear in the insert and
    ''' update parameter lists. A column added to the table must be added to all of these, or that
    ''' field will not travel in the affected direction.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Keeps the client's OpportunityId as the key, so both sides share one identifier per row.
        ' The insert and the @@rowcount capture run as one batch, so @sync_row_count reflects only
        ' this insert.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Opportunities ([OpportunityId], [Title], [EnteredDate], [CloseDat"& _
            "e], [Amount], [ContactId], [LeadSourceId], [AccountId], [ProductId], [SalesStage"& _
            "Id], [Description], [NextStep], [LastEditDate], [CreationDate], [DetailsStamp], "& _
            "[OwnerID], [LeadID], [FormID], [Cost], [CostDriverID], [CampaignId]) VALUES (@Op"& _
            "portunityId, @Title, @EnteredDate, @CloseDate, @Amount, @ContactId, @LeadSourceI"& _
            "d, @AccountId, @ProductId, @SalesStageId, @Description, @NextStep, @LastEditDate"& _
            ", @CreationDate, @DetailsStamp, @OwnerID, @LeadID, @FormID, @Cost, @CostDriverID"& _
            ", @CampaignId) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        ' The order of these parameters does not matter, because SqlClient binds text-command
        ' parameters by name. A name used in the SQL but missing from this list leaves that
        ' variable undeclared, and the command then fails.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OpportunityId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Title", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EnteredDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CloseDate", Global.System.Data.SqlDbType.DateTime))
        ' Amount and Cost travel as SQL money, so client values are carried with at most four
        ' decimal places.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Amount", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProductId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SalesStageId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NextStep", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        ' DetailsStamp is carried as an ordinary DateTime column; unlike LastEditDate and
        ' CreationDate, it plays no part in any anchor comparison here.
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnerID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FormID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CostDriverID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CampaignId", Global.System.Data.SqlDbType.UniqueIdentifier))
        ' The output direction lets the provider read the batch's @@rowcount after execution; a
        ' zero from an update or delete is how a blocked write is recognised as a conflict.
        Dim Global_syncrowcountParam As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(Global_syncrowcountParam)
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' A client delete removes the server row only if LastEditDate is at or before the last
        ' received anchor, or if @sync_force_write is 1. Example: with an anchor of 09:00 and a
        ' server edit stamped 09:05, nothing is deleted, the count is 0, and the newer server row
        ' is kept.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Opportunities WHERE ([OpportunityId] = @OpportunityId) AND (@syn"& _
            "c_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_r"& _
            "ow_count = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OpportunityId", Global.System.Data.SqlDbType.UniqueIdentifier))
        ' @sync_force_write is set by the provider when a conflict is resolved in the client's
        ' favour, which bypasses the anchor check on the retry.
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim Global_syncrowcountParam1 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam1.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(Global_syncrowcountParam1)
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Overwrites every column except the key, including CreationDate and LastEditDate, so the
        ' client's stamps decide where this row falls in later download windows. The guard matches
        ' the delete's, and @OpportunityId appears only in the WHERE clause.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Opportunities SET [Title] = @Title, [EnteredDate] = @EnteredDate, [Clo"& _
            "seDate] = @CloseDate, [Amount] = @Amount, [ContactId] = @ContactId, [LeadSourceI"& _
            "d] = @LeadSourceId, [AccountId] = @AccountId, [ProductId] = @ProductId, [SalesSt"& _
            "ageId] = @SalesStageId, [Description] = @Description, [NextStep] = @NextStep, [L"& _
            "astEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [DetailsStamp] = @"& _
            "DetailsStamp, [OwnerID] = @OwnerID, [LeadID] = @LeadID, [FormID] = @FormID, [Cos"& _
            "t] = @Cost, [CostDriverID] = @CostDriverID, [CampaignId] = @CampaignId WHERE ([Op"& _
            "portunityId] = @OpportunityId) AND (@sync_force_write = 1 OR ([LastEditDate] <= "& _
            "@sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Title", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EnteredDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CloseDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Amount", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProductId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SalesStageId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NextStep", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnerID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FormID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CostDriverID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CampaignId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OpportunityId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim Global_syncrowcountParam2 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        Global_syncrowcountParam2.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(Global_syncrowcountParam2)
        ' Returns the tombstone entry for a key, so that a client change to a row already deleted
        ' on the server can be reported as a conflict with a deleted row.
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OpportunityId], [DeletionDate] FROM dbo.Opportunities_Tombstone WHERE ([O"& _
            "pportunityId] = @OpportunityId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OpportunityId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Fetches the full server row by key after a guarded write affected no rows. Its column
        ' list should match the one the client table receives.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OpportunityId], [Title], [EnteredDate], [CloseDate], [Amount], [ContactId]"& _
            ", [LeadSourceId], [AccountId], [ProductId], [SalesStageId], [Description], [NextS"& _
            "tep], [LastEditDate], [CreationDate], [DetailsStamp], [OwnerID], [LeadID], [Form"& _
            "ID], [Cost], [CostDriverID], [CampaignId] FROM dbo.Opportunities WHERE ([Opportu"& _
            "nityId] = @OpportunityId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OpportunityId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Rows created after the last anchor and up to and including the new anchor are sent down
        ' as inserts. Example: with anchors 12:00 and 13:00, a row created at exactly 13:00 is
        ' sent in this session. It is excluded next time because the next session's last anchor is
        ' 13:00 and the lower bound is exclusive.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OpportunityId], [Title], [EnteredDate], [CloseDate], [Amount], [ContactId]"& _
            ", [LeadSourceId], [AccountId], [ProductId], [SalesStageId], [Description], [NextS"& _
            "tep], [LastEditDate], [CreationDate], [DetailsStamp], [OwnerID], [LeadID], [Form"& _
            "ID], [Cost], [CostDriverID], [CampaignId] FROM dbo.Opportunities WHERE ([Creatio"& _
            "nDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anc"& _
            "hor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' Tombstones in the same window become downloaded deletes, but only once @sync_initialized
        ' is 1; before the client's first completed synchronization this query returns no rows.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OpportunityId], [DeletionDate] FROM dbo.Opportunities_Tombstone WHERE (@s"& _
            "ync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Deletio"& _
            "nDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand()
        ' An edit in the window counts as an update only for rows that already existed at the last
        ' anchor; the CreationDate test stops a row created and edited in the same window from
        ' being sent twice. Example with anchors 12:00 and 13:00: a row created at 11:00 and
        ' edited at 12:30 goes as an update, while one created at 12:10 and edited at 12:30 goes
        ' only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OpportunityId], [Title], [EnteredDate], [CloseDate], [Amount], [ContactId]"& _
            ", [LeadSourceId], [AccountId], [ProductId], [SalesStageId], [Description], [NextS"& _
            "tep], [LastEditDate], [CreationDate], [DetailsStamp], [OwnerID], [LeadID], [Form"& _
            "ID], [Cost], [CostDriverID], [CampaignId] FROM dbo.Opportunities WHERE ([LastEdi"& _
            "tDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anc"& _
            "hor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        ' Associates the adapter with the Opportunities table name used by the synchronization
        ' session, so changes for that table are routed to these commands.
        Me.TableName = "Opportunities"
    End Sub
End Class
