Option Strict Off
Option Explicit On
Imports System.Data.Common
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
'''<summary>
'''[@TableName] adapter class.
'''</summary>
Public Class AccountDetailFieldsSyncAdapter
    Inherits SyncAdapter
    
    '''<summary>
    '''Initializes the SyncAdapter class.
    '''</summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    '''<summary>
    '''Initializes the SyncAdapter.InsertCommand, SyncAdapter.DeleteCommand, and SyncAdapter.UpdateCommand properties.
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.WcfApi_AccountDetailFields ([AccountDetailFieldId], [Name], [Data"& _
            "Type], [DataFormat], [DropDownValues], [Description], [Order], [Enabled], [LastE"& _
            "ditDate], [CreationDate]) VALUES (@AccountDetailFieldId, @Name, @DataType, @Data"& _
            "Format, @DropDownValues, @Description, @Order, @Enabled, @LastEditDate, @Creatio"& _
            "nDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim param As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.WcfApi_AccountDetailFields WHERE ([AccountDetailFieldId] = @Accou"& _
            "ntDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_rec"& _
            "eived_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.WcfApi_AccountDetailFields SET [Name] = @Name, [DataType] = @DataType,"& _
            " [DataFormat] = @DataFormat, [DropDownValues] = @DropDownValues, [Description] ="& _
            " @Description, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @LastEdi"& _
            "tDate, [CreationDate] = @CreationDate WHERE ([AccountDetailFieldId] = @AccountDe"& _
            "tailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_receive"& _
            "d_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [AccountDetailFieldId], [DeletionDate] FROM dbo.WcfApi_AccountDetailFields"& _
            "_Tombstone WHERE ([AccountDetailFieldId] = @AccountDetailFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [AccountDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfA"& _
            "pi_AccountDetailFields WHERE ([AccountDetailFieldId] = @AccountDetailFieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@AccountDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [AccountDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfA"& _
            "pi_AccountDetailFields WHERE ([CreationDate] > @sync_last_received_anchor AND [C"& _
            "reationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [AccountDetailFieldId], [DeletionDate] FROM dbo.WcfApi_AccountDetailFields"& _
            "_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received"& _
            "_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [AccountDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValues]"& _
            ", [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo.WcfA"& _
            "pi_AccountDetailFields WHERE ([LastEditDate] > @sync_last_received_anchor AND [L"& _
            "astEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_recei"& _
            "ved_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    '''<summary>
    '''Initializes the SyncAdapter properties.
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        MyBase.TableName = "AccountDetailFields"
    End Sub
End Class
