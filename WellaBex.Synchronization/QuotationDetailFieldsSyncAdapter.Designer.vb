Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Common

Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data

Partial Public Class QuotationDetailFieldsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    
    Public Sub New()
        
        MyBase.New
        'Insert Command
        
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.InsertCommand.CommandText = "INSERT INTO dbo.WcfApi_QuotationDetailFields ([QuotationDetailFieldId], [Name"& _ 
            "], [DataType], [DataFormat], [DropDownValues], [Description], [Order], [Enabled"& _ 
            "], [LastEditDate], [CreationDate]) VALUES (@QuotationDetailFieldId, @Name, @Data"& _ 
            "Type, @DataFormat, @DropDownValues, @Description, @Order, @Enabled, @LastEditDat"& _ 
            "e, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataType", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DataFormat", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DropDownValues", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Order", System.Data.SqlDbType.SmallInt))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Enabled", System.Data.SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)
        'Delete Command
        
        Me.DeleteCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.WcfApi_QuotationDetailFields WHERE ([QuotationDetailFieldId] = "& _ 
            "@QuotationDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_"& _ 
            "last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)
        
        Me.UpdateCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.UpdateCommand.CommandText = "UPDATE dbo.WcfApi_QuotationDetailFields SET [Name] = @Name, [DataType] = @DataT"& _ 
            "ype, [DataFormat] = @DataFormat, [DropDownValues] = @DropDownValues, [Descriptio"& _ 
            "n] = @Description, [Order] = @Order, [Enabled] = @Enabled, [LastEditDate] = @Las"& _ 
            "tEditDate, [CreationDate] = @CreationDate WHERE ([QuotationDetailFieldId] = @Quo"& _ 
            "tationDetailFieldId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last"& _ 
            "_received_anchor)) SET @sync_row_count = @@rowcount"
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
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)
        
        'Select Row Metadata From Tombstone; this is used for conflict detection
        '
        Me.SelectConflictDeletedRowsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [QuotationDetailFieldId], [DeletionDate] FROM dbo.WcfApi_QuotationDetailF"& _ 
            "ields_Tombstone WHERE ([QuotationDetailFieldId] = @QuotationDetailFieldId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        
        Me.SelectConflictUpdatedRowsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [QuotationDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValu"& _ 
            "es], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo."& _ 
            "WcfApi_QuotationDetailFields WHERE ([QuotationDetailFieldId] = @QuotationDetailF"& _ 
            "ieldId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationDetailFieldId", System.Data.SqlDbType.UniqueIdentifier))
        
        'Select Incremental Inserts Command
        'The WHERE clause contains all the columns in the source table and contains a clause to filter rows based on
        'supplied sync_last_sync_anchor and sync_new_sync_anchor values.
        'The last_sync_anchor is the received from the server, from its last session. The new_sync_anchor
        'is the sync anchor value at the source server that isreceived from the client.
        '
        Me.SelectIncrementalInsertsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [QuotationDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValu"& _ 
            "es], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo."& _ 
            "WcfApi_QuotationDetailFields WHERE ([CreationDate] > @sync_last_received_anchor "& _ 
            "AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        
        Me.SelectIncrementalDeletesCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [QuotationDetailFieldId], [DeletionDate] FROM dbo.WcfApi_QuotationDetailF"& _ 
            "ields_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_rec"& _ 
            "eived_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        
        'Select Incremental Updates Command
        'The WHERE clause contains all the columns in the source table and contains a clause to filter rows based on
        'supplied sync_last_sync_anchor and sync_new_sync_anchor values.
        'The last_sync_anchor is the received from the server, from its last session. The new_sync_anchor
        'is the sync anchor value at the source server that isreceived from the client.
        '
        Me.SelectIncrementalUpdatesCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [QuotationDetailFieldId], [Name], [DataType], [DataFormat], [DropDownValu"& _ 
            "es], [Description], [Order], [Enabled], [LastEditDate], [CreationDate] FROM dbo."& _ 
            "WcfApi_QuotationDetailFields WHERE ([LastEditDate] > @sync_last_received_anchor "& _ 
            "AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last"& _ 
            "_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "QuotationDetailFields"
    End Sub
End Class
