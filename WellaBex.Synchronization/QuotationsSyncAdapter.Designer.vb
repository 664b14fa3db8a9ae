Option Strict Off
Option Explicit On

Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class QuotationsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        Me.InsertCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Quotations ([QuotationId], [Description], [QuoteNumber], [QuoteD" & _
            "ate], [Status], [ExpDate], [SH], [Rate], [TermId], [AccountId], [ContactId], [BtA" & _
            "ddress1], [BtAddress2], [BtCity], [BtState], [BtZip], [StAddress1], [StAddress2]," & _
            " [StCity], [StState], [StZip], [LastEditDate], [CreationDate], [BtCountry], [StCo" & _
            "untry], [Note], [BtCountryName], [StCountryName], [DetailsStamp], [HasShippingAdd" & _
            "ress], [OwnerID], [LeadID], [FormID], [LeadSourceID], [SubTotal], [Tax], [Cost], " & _
            "[CampaignId]) VALUES (@QuotationId, @Description, @QuoteNumber, @QuoteDate, @Stat" & _
            "us, @ExpDate, @SH, @Rate, @TermId, @AccountId, @ContactId, @BtAddress1, @BtAddres" & _
            "s2, @BtCity, @BtState, @BtZip, @StAddress1, @StAddress2, @StCity, @StState, @StZip" & _
            ", @LastEditDate, @CreationDate, @BtCountry, @StCountry, @Note, @BtCountryName, @S" & _
            "tCountryName, @DetailsStamp, @HasShippingAddress, @OwnerID, @LeadID, @FormID, @Le" & _
            "adSourceID, @SubTotal, @Tax, @Cost, @CampaignId) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = Global.System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuotationId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuoteNumber", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuoteDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Status", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ExpDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SH", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Rate", Global.System.Data.SqlDbType.Real))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@TermId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtAddress1", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtAddress2", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCity", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtState", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtZip", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StAddress1", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StAddress2", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCity", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StState", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StZip", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCountry", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCountry", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Note", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCountryName", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCountryName", Global.System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@HasShippingAddress", Global.System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnerID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FormID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SubTotal", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Tax", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CampaignId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Dim param1 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param1.Direction = Global.System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param1)
        Me.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Quotations WHERE ([QuotationId] = @QuotationId) AND (@sync_force" & _
            "_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count" & _
            " = @@rowcount"
        Me.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuotationId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param2 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param2.Direction = Global.System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param2)
        Me.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.Quotations SET [Description] = @Description, [QuoteNumber] = @QuoteNum" & _
            "ber, [QuoteDate] = @QuoteDate, [Status] = @Status, [ExpDate] = @ExpDate, [SH] = " & _
            "@SH, [Rate] = @Rate, [TermId] = @TermId, [AccountId] = @AccountId, [ContactId] = " & _
            "@ContactId, [BtAddress1] = @BtAddress1, [BtAddress2] = @BtAddress2, [BtCity] = @B" & _
            "tCity, [BtState] = @BtState, [BtZip] = @BtZip, [StAddress1] = @StAddress1, [StAdd" & _
            "ress2] = @StAddress2, [StCity] = @StCity, [StState] = @StState, [StZip] = @StZip," & _
            " [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [BtCountry] = @B" & _
            "tCountry, [StCountry] = @StCountry, [Note] = @Note, [BtCountryName] = @BtCountryN" & _
            "ame, [StCountryName] = @StCountryName, [DetailsStamp] = @DetailsStamp, [HasShippi" & _
            "ngAddress] = @HasShippingAddress, [OwnerID] = @OwnerID, [LeadID] = @LeadID, [Form" & _
            "ID] = @FormID, [LeadSourceID] = @LeadSourceID, [SubTotal] = @SubTotal, [Tax] = @T" & _
            "ax, [Cost] = @Cost, [CampaignId] = @CampaignId WHERE ([QuotationId] = @QuotationI" & _
            "d) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) " & _
            "SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Description", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuoteNumber", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuoteDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Status", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ExpDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SH", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Rate", Global.System.Data.SqlDbType.Real))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@TermId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AccountId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ContactId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtAddress1", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtAddress2", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCity", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtState", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtZip", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StAddress1", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StAddress2", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCity", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StState", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StZip", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastEditDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CreationDate", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCountry", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCountry", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Note", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BtCountryName", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StCountryName", Global.System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DetailsStamp", Global.System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@HasShippingAddress", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OwnerID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FormID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LeadSourceID", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@SubTotal", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Tax", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Cost", Global.System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CampaignId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuotationId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_force_write", Global.System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Dim param3 As Global.System.Data.SqlClient.SqlParameter = New Global.System.Data.SqlClient.SqlParameter("@sync_row_count", Global.System.Data.SqlDbType.Int)
        param3.Direction = Global.System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param3)
        Me.SelectConflictDeletedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [QuotationId], [DeletionDate] FROM dbo.Quotations_Tombstone WHERE ([Quotat" & _
            "ionId] = @QuotationId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuotationId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [QuotationId], [Description], [QuoteNumber], [QuoteDate], [Status], [ExpDat" & _
            "e], [SH], [Rate], [TermId], [AccountId], [ContactId], [BtAddress1], [BtAddress2]," & _
            " [BtCity], [BtState], [BtZip], [StAddress1], [StAddress2], [StCity], [StState], [" & _
            "StZip], [LastEditDate], [CreationDate], [BtCountry], [StCountry], [Note], [BtCoun" & _
            "tryName], [StCountryName], [DetailsStamp], [HasShippingAddress], [OwnerID], [Lead" & _
            "ID], [FormID], [LeadSourceID], [SubTotal], [Tax], [Cost], [CampaignId] FROM dbo.Q" & _
            "uotations WHERE ([QuotationId] = @QuotationId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@QuotationId", Global.System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [QuotationId], [Description], [QuoteNumber], [QuoteDate], [Status], [ExpDat" & _
            "e], [SH], [Rate], [TermId], [AccountId], [ContactId], [BtAddress1], [BtAddress2]," & _
            " [BtCity], [BtState], [BtZip], [StAddress1], [StAddress2], [StCity], [StState], [" & _
            "StZip], [LastEditDate], [CreationDate], [BtCountry], [StCountry], [Note], [BtCoun" & _
            "tryName], [StCountryName], [DetailsStamp], [HasShippingAddress], [OwnerID], [Lead" & _
            "ID], [FormID], [LeadSourceID], [SubTotal], [Tax], [Cost], [CampaignId] FROM dbo.Q" & _
            "uotations WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <" & _
            "= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [QuotationId], [DeletionDate] FROM dbo.Quotations_Tombstone WHERE (@sync_in" & _
            "itialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] " & _
            "<= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_initialized", Global.System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New Global.System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [QuotationId], [Description], [QuoteNumber], [QuoteDate], [Status], [ExpDat" & _
            "e], [SH], [Rate], [TermId], [AccountId], [ContactId], [BtAddress1], [BtAddress2]," & _
            " [BtCity], [BtState], [BtZip], [StAddress1], [StAddress2], [StCity], [StState], [" & _
            "StZip], [LastEditDate], [CreationDate], [BtCountry], [StCountry], [Note], [BtCoun" & _
            "tryName], [StCountryName], [DetailsStamp], [HasShippingAddress], [OwnerID], [Lead" & _
            "ID], [FormID], [LeadSourceID], [SubTotal], [Tax], [Cost], [CampaignId] FROM dbo.Q" & _
            "uotations WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <" & _
            "= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = Global.System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", Global.System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", Global.System.Data.SqlDbType.DateTime))

    End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "Quotations"

    End Sub

End Class
