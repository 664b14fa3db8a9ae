Public Class LeadsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Leads ([LeadID], [CompanyName], [PrefixName], [FirstName], [Midd" & _
            "leName], [LastName], [SuffixName], [Salutation], [Title], [Phone], [PhoneExt], [E" & _
            "mail], [Mobile], [Fax], [Address1], [Address2], [City], [State], [Zip], [Country]" & _
            ", [CountryName], [Website], [Notes], [PreferredContactMode], [LeadSourceID], [Cam" & _
            "paignID], [UniqueExternalID], [CreationDate], [LastEditDate], [AssignedUtc], [Clo" & _
            "sedUtc], [EmployeeID], [LeadStageID], [LeadQualityID], [LeadStatusID], [ContactID" & _
            "], [LeadViewModeID]) VALUES (@LeadID, @CompanyName, @PrefixName, @FirstName, @Mi" & _
            "ddleName, @LastName, @SuffixName, @Salutation, @Title, @Phone, @PhoneExt, @Email," & _
            " @Mobile, @Fax, @Address1, @Address2, @City, @State, @Zip, @Country, @CountryNam" & _
            "e, @Website, @Notes, @PreferredContactMode, @LeadSourceID, @CampaignID, @UniqueEx" & _
            "ternalID, @CreationDate, @LastEditDate, @AssignedUtc, @ClosedUtc, @EmployeeID, @L" & _
            "eadStageID, @LeadQualityID, @LeadStatusID, @ContactID, @LeadViewModeID) SET @sync" & _
            "_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CompanyName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PrefixName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FirstName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MiddleName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SuffixName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Salutation", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PhoneExt", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Mobile", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Zip", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Website", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PreferredContactMode", System.Data.SqlDbType.TinyInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UniqueExternalID", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedUtc", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ClosedUtc", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EmployeeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadStageID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadQualityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadStatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadViewModeID", System.Data.SqlDbType.Int))
        Dim param0 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param0.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param0)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Leads WHERE ([LeadID] = @LeadID) AND (@sync_force_write = 1 OR (" & _
            "[LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param1)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.Leads SET [CompanyName] = @CompanyName, [PrefixName] = @PrefixName, [F" & _
            "irstName] = @FirstName, [MiddleName] = @MiddleName, [LastName] = @LastName, [Suff" & _
            "ixName] = @SuffixName, [Salutation] = @Salutation, [Title] = @Title, [Phone] = @P" & _
            "hone, [PhoneExt] = @PhoneExt, [Email] = @Email, [Mobile] = @Mobile, [Fax] = @Fax," & _
            " [Address1] = @Address1, [Address2] = @Address2, [City] = @City, [State] = @State," & _
            " [Zip] = @Zip, [Country] = @Country, [CountryName] = @CountryName, [Website] = @W" & _
            "ebsite, [Notes] = @Notes, [PreferredContactMode] = @PreferredContactMode, [LeadSo" & _
            "urceID] = @LeadSourceID, [CampaignID] = @CampaignID, [UniqueExternalID] = @Unique" & _
            "ExternalID, [CreationDate] = @CreationDate, [LastEditDate] = @LastEditDate, [Assi" & _
            "gnedUtc] = @AssignedUtc, [ClosedUtc] = @ClosedUtc, [EmployeeID] = @EmployeeID, [L" & _
            "eadStageID] = @LeadStageID, [LeadQualityID] = @LeadQualityID, [LeadStatusID] = @L" & _
            "eadStatusID, [ContactID] = @ContactID, [LeadViewModeID] = @LeadViewModeID WHERE (" & _
            "[LeadID] = @LeadID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_r" & _
            "eceived_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CompanyName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PrefixName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FirstName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MiddleName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SuffixName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Salutation", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PhoneExt", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Mobile", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Zip", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Website", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PreferredContactMode", System.Data.SqlDbType.TinyInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UniqueExternalID", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AssignedUtc", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ClosedUtc", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@EmployeeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadStageID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadQualityID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadStatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadViewModeID", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim param2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param2)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [LeadID], [DeletionDate] FROM dbo.Leads_Tombstone WHERE ([LeadID] = @LeadI" & _
            "D)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [LeadID], [CompanyName], [PrefixName], [FirstName], [MiddleName], [LastName" & _
            "], [SuffixName], [Salutation], [Title], [Phone], [PhoneExt], [Email], [Mobile], [" & _
            "Fax], [Address1], [Address2], [City], [State], [Zip], [Country], [CountryName], [" & _
            "Website], [Notes], [PreferredContactMode], [LeadSourceID], [CampaignID], [UniqueE" & _
            "xternalID], [CreationDate], [LastEditDate], [AssignedUtc], [ClosedUtc], [Employee" & _
            "ID], [LeadStageID], [LeadQualityID], [LeadStatusID], [ContactID], [LeadViewModeID" & _
            "] FROM dbo.Leads WHERE ([LeadID] = @LeadID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [LeadID], [CompanyName], [PrefixName], [FirstName], [MiddleName], [LastName" & _
            "], [SuffixName], [Salutation], [Title], [Phone], [PhoneExt], [Email], [Mobile], [" & _
            "Fax], [Address1], [Address2], [City], [State], [Zip], [Country], [CountryName], [" & _
            "Website], [Notes], [PreferredContactMode], [LeadSourceID], [CampaignID], [UniqueE" & _
            "xternalID], [CreationDate], [LastEditDate], [AssignedUtc], [ClosedUtc], [Employee" & _
            "ID], [LeadStageID], [LeadQualityID], [LeadStatusID], [ContactID], [LeadViewModeID" & _
            "] FROM dbo.Leads WHERE ([CreationDate] > @sync_last_received_anchor AND [Creation" & _
            "Date] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [LeadID], [DeletionDate] FROM dbo.Leads_Tombstone WHERE (@sync_initialized " & _
            "= 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_n" & _
            "ew_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [LeadID], [CompanyName], [PrefixName], [FirstName], [MiddleName], [LastName" & _
            "], [SuffixName], [Salutation], [Title], [Phone], [PhoneExt], [Email], [Mobile], [" & _
            "Fax], [Address1], [Address2], [City], [State], [Zip], [Country], [CountryName], [" & _
            "Website], [Notes], [PreferredContactMode], [LeadSourceID], [CampaignID], [UniqueE" & _
            "xternalID], [CreationDate], [LastEditDate], [AssignedUtc], [ClosedUtc], [Employee" & _
            "ID], [LeadStageID], [LeadQualityID], [LeadStatusID], [ContactID], [LeadViewModeID" & _
            "] FROM dbo.Leads WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_ne" & _
            "w_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "Leads"
    End Sub
End Class
