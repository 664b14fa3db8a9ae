Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Common

Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data

Partial Public Class QuotationItemsSyncAdapter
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
        Me.InsertCommand.CommandText = "INSERT INTO dbo.QuotationItems ([QuotationItemId], [QuotationId], [ItemId], [De"& _ 
            "scription], [Price], [Quantity], [Discount], [LastEditDate], [CreationDate], [Co"& _ 
            "st], [CostDriverID]) VALUES (@QuotationItemId, @QuotationId, @ItemId, @Descripti"& _ 
            "on, @Price, @Quantity, @Discount, @LastEditDate, @CreationDate, @Cost, @CostDriv"& _ 
            "erID) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationItemId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Discount", System.Data.SqlDbType.Real))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CostDriverID", System.Data.SqlDbType.UniqueIdentifier))
        Dim paramsync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramsync_row_count)
        'Delete Command
        
        Me.DeleteCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.QuotationItems WHERE ([QuotationItemId] = @QuotationItemId) AND"& _ 
            " (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @"& _ 
            "sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationItemId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count1 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count1.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramsync_row_count1)
        
        'Update Command
        'Set Clause: contains all the columns and values that are to be updated by the adapter.
        'Where Clause: contains the primary key columns and values that uniquely identify a row in the base table.
        'Update Metadata Clause: Contains columns that are used to determine and resolve conflicts.
        'The sync adapter updates a row in the base table when the values in the row have not changed since last sync.
        'Like, delete, update is also performed with forced write when resolving conflicts AND the incoming data wins at the conflicting rectypes.
        '
        Me.UpdateCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.UpdateCommand.CommandText = "UPDATE dbo.QuotationItems SET [QuotationId] = @QuotationId, [ItemId] = @ItemId, "& _ 
            "[Description] = @Description, [Price] = @Price, [Quantity] = @Quantity, [Discount"& _ 
            "] = @Discount, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, ["& _ 
            "Cost] = @Cost, [CostDriverID] = @CostDriverID WHERE ([QuotationItemId] = @Quotat"& _ 
            "ionItemId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_"& _ 
            "anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ItemId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Discount", System.Data.SqlDbType.Real))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CostDriverID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationItemId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramsync_row_count2 As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramsync_row_count2.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramsync_row_count2)
        
        'Select Row Metadata From Tombstone; this is used for conflict detection
        '
        Me.SelectConflictDeletedRowsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [QuotationItemId], [DeletionDate] FROM dbo.QuotationItems_Tombstone WHERE"& _ 
            " ([QuotationItemId] = @QuotationItemId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationItemId", System.Data.SqlDbType.UniqueIdentifier))
        
        Me.SelectConflictUpdatedRowsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [QuotationItemId], [QuotationId], [ItemId], [Description], [Price], [Quant"& _ 
            "ity], [Discount], [LastEditDate], [CreationDate], [Cost], [CostDriverID] FROM dbo"& _ 
            ".QuotationItems WHERE ([QuotationItemId] = @QuotationItemId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@QuotationItemId", System.Data.SqlDbType.UniqueIdentifier))
        
        'Select Incremental Inserts Command
        'The WHERE clause contains all the columns in the source table and contains a clause to filter rows based on
        'supplied sync_last_sync_anchor and sync_new_sync_anchor values.
        'The last_sync_anchor is the received from the server, from its last session. The new_sync_anchor
        'is the sync anchor value at the source server that isreceived from the client.
        '
        Me.SelectIncrementalInsertsCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [QuotationItemId], [QuotationId], [ItemId], [Description], [Price], [Quant"& _ 
            "ity], [Discount], [LastEditDate], [CreationDate], [Cost], [CostDriverID] FROM dbo"& _ 
            ".QuotationItems WHERE ([CreationDate] > @sync_last_received_anchor AND [Creation"& _ 
            "Date] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        
        Me.SelectIncrementalDeletesCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [QuotationItemId], [DeletionDate] FROM dbo.QuotationItems_Tombstone WHERE"& _ 
            " (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [Del"& _ 
            "etionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        
        'Select Incremental Updates Command
        'The WHERE clause contains all the columns in the source table and contains a clause to filter rows based on
        'supplied sync_last_sync_anchor and sync_new_sync_anchor values.
        'The last_sync_anchor is the received from the server, from its last session. The new_sync_anchor
        'is the sync anchor value at the source server that isreceived from the client.
        'A delete followed by an insert at the server results in a convert.
        '
        Me.SelectIncrementalUpdatesCommand = CType(New System.Data.SqlClient.SqlCommand,System.Data.IDbCommand)
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [QuotationItemId], [QuotationId], [ItemId], [Description], [Price], [Quant"& _ 
            "ity], [Discount], [LastEditDate], [CreationDate], [Cost], [CostDriverID] FROM dbo"& _ 
            ".QuotationItems WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEdit"& _ 
            "Date] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anc"& _ 
            "hor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "QuotationItems"
    End Sub
End Class
