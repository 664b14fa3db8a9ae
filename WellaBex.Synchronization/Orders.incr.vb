' Supplies the SQL that the Sync Framework server side runs to exchange changes to dbo.Orders and
' dbo.Orders_Tombstone with clients. The constructor fills every command property of the base
' adapter once; during a session the framework binds the @sync_ values and the column values and
' then runs the commands. Server changes leave through three SELECTs, filtered by anchor windows
' over CreationDate, LastEditDate and DeletionDate. Client changes arrive through insert, update
' and delete, which report success through @sync_row_count. When a guarded update or delete is
' refused, the two conflict SELECTs fetch the server's version.
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Every command that lists order columns names the same 35 columns of dbo.Orders. Adding or
''' renaming a column means editing the insert, the update, the conflict select and both incremental
''' selects together, along with their parameter lists.
''' </summary>
Public Class OrdersSyncAdapter
    Inherits SyncAdapter

#Region " SyncAdapter constructor "

    ''' <summary>
    ''' Construction is the only setup, so the adapter can be handed to a server provider as soon as
    ''' it is built.
    ''' </summary>
    Public Sub New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

#End Region

#Region " Command creation "

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        ' ***************************************************************
        ' Creating Insert Command
        ' ***************************************************************
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        ' The column list and the VALUES list are in the same order, four per line, which makes a
        ' mismatch easy to spot. There is no anchor or force guard, so an insert is never refused
        ' by this statement; a row counts as added when @sync_row_count comes back as 1.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Orders (" & _
                    "[OrderId], [Description], [OrderNumber], [OrderDate], " & _
                    "[SaleRepID], [Status], [TotalAmount], [DiscountRate], " & _
                    "[TaxRate], [TotalTaxes], [TermId], [StatusID], " & _
                    "[AccountId], [ContactId], [Address1], [Address2], " & _
                    "[City], [State], [Zip], [LastEditDate], " & _
                    "[CreationDate], [SourceObjectID], [SourceObjectTypeID], [ShipmentAndHandling], " & _
                    "[SubTotal], [Country], [Note], [CountryName], " & _
                    "[DetailsStamp], [LeadID], [FormID], [LeadSourceID], " & _
                    "[Cost], [TotalCommission], [CampaignId] ) " & _
                    "VALUES (@OrderId, @Description, @OrderNumber, @OrderDate, " & _
                    "@SaleRepID, @Status, @TotalAmount, @DiscountRate, " & _
                    "@TaxRate, @TotalTaxes, @TermId, @StatusID, " & _
                    "@AccountId, @ContactId, @Address1, @Address2, " & _
                    "@City, @State, @Zip, @LastEditDate, " & _
                    "@CreationDate, @SourceObjectID, @SourceObjectTypeID, @ShipmentAndHandling, " & _
                    "@SubTotal, @Country, @Note, @CountryName, " & _
                    "@DetailsStamp, @LeadID, @FormID, @LeadSourceID, " & _
                    "@Cost, @TotalCommission, @CampaignId) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        ' Key and reference columns bind as UniqueIdentifier, and text columns as NVarChar without
        ' a declared size. SqlClient then sizes each value from the data it is given.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderNumber", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRepID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.NVarChar))
        ' Money holds four decimal places exactly, while Real is a 4-byte float with about seven
        ' significant digits. Amounts therefore round-trip exactly, but rates such as DiscountRate
        ' and TaxRate may not.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalAmount", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DiscountRate", System.Data.SqlDbType.[Real]))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaxRate", System.Data.SqlDbType.[Real]))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalTaxes", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Zip", System.Data.SqlDbType.NVarChar))
        ' Both timestamps come from the client, not from the server clock. The stored CreationDate
        ' then decides which insert window picks the row up for other clients: a row created at
        ' 9:58 and uploaded at 10:03 is outside window (10:00, 10:05] because 9:58 is not after
        ' 10:00.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ShipmentAndHandling", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SubTotal", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        ' DetailsStamp is carried like any other value; no window or guard here tests it, so only
        ' LastEditDate, CreationDate and DeletionDate decide what is sent.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FormID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalCommission", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignId", System.Data.SqlDbType.UniqueIdentifier))

        ' An output parameter set from @@rowcount right after the DML statement. The framework
        ' reads it to learn whether the write took effect, and 0 leads to conflict handling.
        Dim param As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)

        ' ***************************************************************
        ' Creating Delete Command
        ' ***************************************************************
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete goes through only when forced or when the server copy has not changed since
        ' the client's last download. Example: last received anchor 10:00 and server LastEditDate
        ' 10:00 passes because of <=, while LastEditDate 10:01 blocks the delete and returns 0
        ' rows.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Orders " & _
                    "WHERE ([OrderId] = @OrderId) AND " & _
                    "(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))

        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)

        ' ***************************************************************
        ' Creating Update Command
        ' ***************************************************************
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        ' All 34 non-key columns are overwritten, including CreationDate and LastEditDate from the
        ' client. The WHERE clause matches the delete's, so an order edited on the server after
        ' the client's last received anchor is left as is and reported with a row count of 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Orders SET [Description] = @Description, " & _
                    "[OrderNumber] = @OrderNumber, [OrderDate] = @OrderDate, " & _
                    "[SaleRepID] = @SaleRepID, [Status] = @Status, " & _
                    "[TotalAmount] = @TotalAmount, [DiscountRate] = @DiscountRate, " & _
                    "[TaxRate] = @TaxRate, [TotalTaxes] = @TotalTaxes, " & _
                    "[TermId] = @TermId, [StatusID] = @StatusID, " & _
                    "[AccountId] = @AccountId, [ContactId] = @ContactId, " & _
                    "[Address1] = @Address1, [Address2] = @Address2, " & _
                    "[City] = @City, [State] = @State, [Zip] = @Zip, " & _
                    "[LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, " & _
                    "[SourceObjectID] = @SourceObjectID, [SourceObjectTypeID] = @SourceObjectTypeID, " & _
                    "[ShipmentAndHandling] = @ShipmentAndHandling, [SubTotal] = @SubTotal, " & _
                    "[Country] = @Country, [Note] = @Note, [CountryName] = @CountryName, " & _
                    "[DetailsStamp] = @DetailsStamp, [LeadID] = @LeadID, " & _
                    "[FormID] = @FormID, [LeadSourceID] = @LeadSourceID, " & _
                    "[Cost] = @Cost, [TotalCommission] = @TotalCommission, [CampaignId] = @CampaignId " & _
                    "WHERE ([OrderId] = @OrderId) AND " & _
                    "(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderNumber", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SaleRepID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalAmount", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DiscountRate", System.Data.SqlDbType.[Real]))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TaxRate", System.Data.SqlDbType.[Real]))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalTaxes", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TermId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StatusID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Zip", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SourceObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ShipmentAndHandling", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SubTotal", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Note", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FormID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TotalCommission", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignId", System.Data.SqlDbType.UniqueIdentifier))
        ' @OrderId is added after the SET parameters, but SqlClient binds text-command parameters
        ' by name, not by position, so the order of this list does not have to follow the SQL.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderId", System.Data.SqlDbType.UniqueIdentifier))
        ' When the framework sets @sync_force_write to 1, the OR makes the guard true whatever
        ' LastEditDate holds, so a forced retry overwrites server edits made after the anchor.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))

        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)

        ' ***************************************************************
        '
        ' Creating Command to select the Conflict version of the Deleted row
        '
        ' ***************************************************************
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Reads the tombstone for one order, so a client change that hit a row deleted on the
        ' server can be reported with its DeletionDate.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [OrderId], [DeletionDate] FROM dbo.Orders_Tombstone WHERE ([OrderId] = @OrderId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderId", System.Data.SqlDbType.UniqueIdentifier))

        ' ***************************************************************
        '
        ' Creating Command to select the Conflict version of the Updated row
        '
        ' ***************************************************************
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        ' Same 35 columns as the incremental selects, so the server row handed back in a conflict
        ' has the same shape as the rows sent in normal downloads.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [OrderId], [Description], [OrderNumber], [OrderDate], [SaleRepID], [Status], [TotalAmount], [DiscountRate], " & _
                                                          "[TaxRate], [TotalTaxes], [TermId], [StatusID], [AccountId], [ContactId], " & _
                                                          "[Address1], [Address2], [City], [State], [Zip], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], [ShipmentAndHandling], [SubTotal], [Country], [Note], [CountryName], [DetailsStamp], [LeadID], [FormID], [LeadSourceID], [Cost], [TotalCommission], [CampaignId] " & _
                                                          "FROM dbo.Orders WHERE ([OrderId] = @OrderId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderId", System.Data.SqlDbType.UniqueIdentifier))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental adds
        '
        ' ***************************************************************
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        ' Selects orders whose stored CreationDate lies in (last received, new received]. Using >
        ' on the lower bound and <= on the upper bound means a row created exactly at the previous
        ' new anchor is not sent twice.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [OrderId], [Description], [OrderNumber], " & _
                    "[OrderDate], [SaleRepID], [Status], [TotalAmount], " & _
                    "[DiscountRate], [TaxRate], [TotalTaxes], [TermId], [StatusID], " & _
                    "[AccountId], [ContactId], [Address1], [Address2], [City], " & _
                    "[State], [Zip], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], " & _
                    "[ShipmentAndHandling], [SubTotal], [Country], [Note], [CountryName], " & _
                    "[DetailsStamp], [LeadID], [FormID], [LeadSourceID], " & _
                    "[Cost], [TotalCommission], [CampaignId] " & _
                    "FROM dbo.Orders WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental deletes
        '
        ' ***************************************************************
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        ' Returns nothing while @sync_initialized is 0, so a client's first download never
        ' includes deletions. After that, each tombstone is sent in the single window containing
        ' its DeletionDate.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [OrderId], [DeletionDate] " & _
                          "FROM dbo.Orders_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        ' A Bit parameter: 1 enables the tombstone filter and 0 turns it off, per the WHERE
        ' clause.
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        ' ***************************************************************
        '
        ' Creating Command to Select for Incremental updates
        '
        ' ***************************************************************
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        ' Needs all three conditions. Example for window (10:00, 10:05]: an order created at 8:00
        ' and edited at 10:04 qualifies; one created at 10:01 and edited at 10:04 fails
        ' CreationDate <= 10:00 and goes out only through the inserts select; one edited at 9:59
        ' was sent in an earlier window.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [OrderId], [Description], [OrderNumber], " & _
                          "[OrderDate], [SaleRepID], [Status], [TotalAmount], " & _
                          "[DiscountRate], [TaxRate], [TotalTaxes], [TermId], [StatusID], " & _
                          "[AccountId], [ContactId], [Address1], [Address2], [City], " & _
                          "[State], [Zip], [LastEditDate], [CreationDate], [SourceObjectID], [SourceObjectTypeID], " & _
                          "[ShipmentAndHandling], [SubTotal], [Country], [Note], [CountryName], " & _
                          "[DetailsStamp], [LeadID], [FormID], [LeadSourceID], " & _
                          "[Cost], [TotalCommission], [CampaignId] " & _
                          "FROM dbo.Orders WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"

        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

    End Sub

#End Region

#Region " SyncAdapter properties "

    ''' <summary>
    ''' Sets TableName so the framework pairs this adapter with the "Orders" sync table; a different
    ''' name would leave that table without server commands.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' -- Setting the name of the primary table
        Me.TableName = "Orders"

    End Sub

#End Region

End Class
