Public Class CampaignsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

#Region " Constructor "

    ''' <summary>
    ''' The two setup steps set separate properties and neither reads what the other sets, so their
    ''' order does not matter.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

#Region " SyncAdapter initialization "

    ''' <summary>
    ''' Marked as non-user code so the debugger steps over it. Each of the eight commands is a new
    ''' text SqlCommand with named parameters. No connection or transaction is assigned anywhere in
    ''' this class.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' All fourteen columns are written as the client sent them, including CampaignID,
        ' CreationDate and LastEditDate. As a result, the timestamps that drive later change
        ' selection come from the client.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Campaigns ([CampaignID], [Name], [Description], [StartDate], [EndDate], [OwnerUserID], [LastEditDate], [CreationDate], [TypeId], [StatusId], [NumberSent], [ExpectedResponse], [ExpectedRevenue], [ActualCost]) VALUES (@CampaignID, @Name, @Description, @StartDate, @EndDate, @OwnerUserID, @LastEditDate, @CreationDate, @TypeId, @StatusId, @NumberSent, @ExpectedResponse, @ExpectedRevenue, @ActualCost) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StartDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EndDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NumberSent", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ExpectedResponse", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ExpectedRevenue", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ActualCost", System.Data.SqlDbType.Money))
        ' Each apply command gets its own @sync_row_count object because a SqlParameter can belong
        ' to only one parameter collection. Reusing this one on the delete or update command would
        ' throw.
        Dim param As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' With an anchor of 10:00, a server LastEditDate of 10:03 matches nothing, @@rowcount is 0
        ' and the delete is reported as not applied, while 09:59 lets it through. @@rowcount is
        ' read in the same batch right after the DELETE because any statement in between would
        ' reset it.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Campaigns WHERE ([CampaignID] = @CampaignID) AND (@sync_force_writ" & _
            "e = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@" & _
            "rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param2)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' This uses the same guard as the delete. CreationDate and LastEditDate are overwritten
        ' with the client's values, so later incremental selects see the client's timestamps.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Campaigns SET [Name] = @Name, [Description] = @Description, [StartDate]" & _
            " = @StartDate, [EndDate] = @EndDate, [OwnerUserID] = @OwnerUserID, [LastEditDate]" & _
            " = @LastEditDate, [CreationDate] = @CreationDate, [TypeId] = @TypeId, [StatusId]" & _
            " = @StatusId, [NumberSent] = @NumberSent, [ExpectedResponse] = @ExpectedResponse" & _
            ", [ExpectedRevenue] = @ExpectedRevenue, [ActualCost] = @ActualCost WHERE ([Campa" & _
            "ignID] = @CampaignID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_las" & _
            "t_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StartDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EndDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OwnerUserID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TypeId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NumberSent", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ExpectedResponse", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ExpectedRevenue", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ActualCost", System.Data.SqlDbType.Money))
        ' The key is added after the SET values, which has no effect because SqlClient binds
        ' text-command parameters by name.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param3 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param3.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param3)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' This looks up the tombstone for one key. A hit shows that a client change met a row the
        ' server had already deleted.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [CampaignID], [DeletionDate] FROM dbo.Campaigns_Tombstone WHERE ([CampaignI" & _
            "D] = @CampaignID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' This returns the current server copy of a row so an update or delete that affected no
        ' row can be reported against it.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [CampaignID], [Name], [Description], [StartDate], [EndDate], [OwnerUserID], " & _
            "[LastEditDate], [CreationDate], [TypeId], [StatusId], [NumberSent], [ExpectedResp" & _
            "onse], [ExpectedRevenue], [ActualCost] FROM dbo.Campaigns WHERE ([CampaignID] = " & _
            "@CampaignID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Example: with a last anchor of 10:00 and a new anchor of 10:05, a row created at exactly
        ' 10:00 is skipped because it went out in the earlier window, and one created at 10:05 is
        ' sent now.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [CampaignID], [Name], [Description], [StartDate], [EndDate], [OwnerUserID], " & _
            "[LastEditDate], [CreationDate], [TypeId], [StatusId], [NumberSent], [ExpectedResp" & _
            "onse], [ExpectedRevenue], [ActualCost] FROM dbo.Campaigns WHERE ([CreationDate] " & _
            "> @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' The query returns nothing unless @sync_initialized is 1. A client on its first sync
        ' therefore gets no deletions, only the rows that exist.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [CampaignID], [DeletionDate] FROM dbo.Campaigns_Tombstone WHERE (@sync_init" & _
            "ialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <" & _
            "= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' The condition CreationDate <= last anchor keeps new rows out of the updates, so each row
        ' is sent once. With a window from 10:00 to 10:05, a row created at 10:02 and edited at
        ' 10:04 goes only with the inserts, while one created at 09:00 and edited at 10:03 comes
        ' back here.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [CampaignID], [Name], [Description], [StartDate], [EndDate], [OwnerUserID], " & _
            "[LastEditDate], [CreationDate], [TypeId], [StatusId], [NumberSent], [ExpectedResp" & _
            "onse], [ExpectedRevenue], [ActualCost] FROM dbo.Campaigns WHERE ([LastEditDate] " & _
            "> @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND" & _
            " [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeAdapterProperties()
        ' The framework pairs this adapter with a sync table by this name, so it must match that
        ' table's name.
        Me.TableName = "Campaigns"
     End Sub

#End Region

End Class
