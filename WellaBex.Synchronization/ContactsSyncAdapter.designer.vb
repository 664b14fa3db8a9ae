Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Diagnostics

Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class ContactsSyncAdapter
    Inherits SyncAdapter

    Public Sub New()
        MyBase.New

        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        'Command to insert a row into base table Contacts 
        Me.InsertCommand = New SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Contacts ([ContactId], [FirstName], [LastName], [Salutation], [Title], [Phone], [PhoneExt], [Mobile], [Fax], [Email], [Address1], [Address2], [City], [State], [ZipCode], [AccountId], [MiddleName], [SuffixName], [LeadSourceID], [LeadSourceOther], [RowConventionID], [Birthday], [Anniversary], [OwnerID], [LastEditDate], [CreationDate], [Country], [allphones], [AllEmails], [AllAddresses], [CountryName], [DetailsStamp], [OptOutFromMassMail], [IsPrimaryContact], [PrefixName], [FormID], [LeadID]) VALUES (@ContactId, @FirstName, @LastName, @Salutation, @Title, @Phone, @PhoneExt, @Mobile, @Fax, @Email, @Address1, @Address2, @City, @State, @ZipCode, @AccountId, @MiddleName, @SuffixName, @LeadSourceID, @LeadSourceOther, @RowConventionID, @Birthday, @Anniversary, @OwnerID, @LastEditDate, @CreationDate, @Country, @allphones, @AllEmails, @AllAddresses, @CountryName, @DetailsStamp, @OptOutFromMassMail, @IsPrimaryContact, @PrefixName, @FormID, @LeadID) SET @sync_row_count = @@rowcount"

        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@FirstName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Salutation", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@PhoneExt", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Mobile", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ZipCode", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AccountId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@MiddleName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@SuffixName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LeadSourceOther", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@RowConventionID", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Birthday", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Anniversary", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OwnerID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@allphones", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AllEmails", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@AllAddresses", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OptOutFromMassMail", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@IsPrimaryContact", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@PrefixName", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@FormID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Dim paramContactscountInsert As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramContactscountInsert.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramContactscountInsert)
        'Command to delete from Contacts 
        Me.DeleteCommand = New SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Contacts WHERE ([ContactId] = @ContactId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"

        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramContactscountDelete As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramContactscountDelete.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramContactscountDelete)

        'Command to update a row in base table Contacts 
        Me.UpdateCommand = New SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.Contacts SET [FirstName] = @FirstName, [LastName] = @LastName, [Salutation] = @Salutation, [Title] = @Title, [Phone] = @Phone, [PhoneExt] = @PhoneExt, [Mobile] = @Mobile, [Fax] = @Fax, [Email] = @Email, [Address1] = @Address1, [Address2] = @Address2, [City] = @City, [State] = @State, [ZipCode] = @ZipCode, [AccountId] = @AccountId, [MiddleName] = @MiddleName, [SuffixName] = @SuffixName, [LeadSourceID] = @LeadSourceID, [LeadSourceOther] = @LeadSourceOther, [RowConventionID] = @RowConventionID, [Birthday] = @Birthday, [Anniversary] = @Anniversary, [OwnerID] = @OwnerID, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [Country] = @Country, [allphones] = @allphones, [AllEmails] = @AllEmails, [AllAddresses] = @AllAddresses, [CountryName] = @CountryName, [DetailsStamp] = @DetailsStamp, [OptOutFromMassMail] = @OptOutFromMassMail, [IsPrimaryContact] = @IsPrimaryContact, [PrefixName] = @PrefixName, [FormID] = @FormID, [LeadID] = @LeadID WHERE ([ContactId] = @ContactId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@FirstName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Salutation", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Title", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@PhoneExt", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Mobile", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Address1", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Address2", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ZipCode", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AccountId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@MiddleName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@SuffixName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LeadSourceID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LeadSourceOther", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@RowConventionID", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Birthday", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Anniversary", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OwnerID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@allphones", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AllEmails", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@AllAddresses", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DetailsStamp", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OptOutFromMassMail", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@IsPrimaryContact", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@PrefixName", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@FormID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramContactscountUpdate As SqlParameter = New SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramContactscountUpdate.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramContactscountUpdate)

        'Command to select rows in conflict from Contacts_Tombstone that did not win
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactId], [DeletionDate] FROM dbo.Contacts_Tombstone WHERE ([ContactId] = @ContactId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))

        'Command to select rows in conflict from Contacts that did not win
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactId], [FirstName], [LastName], [Salutation], [Title], [Phone], [PhoneExt], [Mobile], [Fax], [Email], [Address1], [Address2], [City], [State], [ZipCode], [AccountId], [MiddleName], [SuffixName], [LeadSourceID], [LeadSourceOther], [RowConventionID], [Birthday], [Anniversary], [OwnerID], [LastEditDate], [CreationDate], [Country], [allphones], [AllEmails], [AllAddresses], [CountryName], [DetailsStamp], [OptOutFromMassMail], [IsPrimaryContact], [PrefixName], [FormID], [LeadID] FROM dbo.Contacts WHERE ([ContactId] = @ContactId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ContactId", System.Data.SqlDbType.UniqueIdentifier))

        'Command to select inserts since last anchor from Contacts
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactId], [FirstName], [LastName], [Salutation], [Title], [Phone], [PhoneExt], [Mobile], [Fax], [Email], [Address1], [Address2], [City], [State], [ZipCode], [AccountId], [MiddleName], [SuffixName], [LeadSourceID], [LeadSourceOther], [RowConventionID], [Birthday], [Anniversary], [OwnerID], [LastEditDate], [CreationDate], [Country], [allphones], [AllEmails], [AllAddresses], [CountryName], [DetailsStamp], [OptOutFromMassMail], [IsPrimaryContact], [PrefixName], [FormID], [LeadID] FROM dbo.Contacts WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        'Command to select deletes since last anchor from Contacts_Tombstone
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactId], [DeletionDate] FROM dbo.Contacts_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))

        'Command to select updates since last anchor from Contacts
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactId], [FirstName], [LastName], [Salutation], [Title], [Phone], [PhoneExt], [Mobile], [Fax], [Email], [Address1], [Address2], [City], [State], [ZipCode], [AccountId], [MiddleName], [SuffixName], [LeadSourceID], [LeadSourceOther], [RowConventionID], [Birthday], [Anniversary], [OwnerID], [LastEditDate], [CreationDate], [Country], [allphones], [AllEmails], [AllAddresses], [CountryName], [DetailsStamp], [OptOutFromMassMail], [IsPrimaryContact], [PrefixName], [FormID], [LeadID] FROM dbo.Contacts WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))


    End Sub

    <DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "Contacts"
    End Sub

End Class
