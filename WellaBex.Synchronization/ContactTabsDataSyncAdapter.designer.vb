Option Strict Off
Option Explicit On

Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient

Public Class ContactTabsDataSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub
#End Region

#Region " Adapter Configuration "

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "ContactTabsData"
    End Sub

#End Region

#Region " Command Initialization "

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' 
        ' InsertCommand
        ' 
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactTabsData ([TabDataId], [TabId], [ObjectId], [Data2], [Data" & _
            "3], [LastEditDate], [CreationDate], [Data1]) VALUES (@TabDataId, @TabId, @Object" & _
            "Id, @Data2, @Data3, @LastEditDate, @CreationDate, @Data1) SET @sync_row_count = " & _
            "@@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectId", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data2", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data3", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data1", System.Data.SqlDbType.NVarChar))
        Dim param As System.Data.SqlClient.SqlParameter
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        ' 
        ' DeleteCommand
        ' 
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactTabsData WHERE ([TabDataId] = @TabDataId) AND (@sync_force_" & _
            "write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count" & _
            " = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        ' 
        ' UpdateCommand
        ' 
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactTabsData SET [TabId] = @TabId, [ObjectId] = @ObjectId, [Data2] " & _
            "= @Data2, [Data3] = @Data3, [LastEditDate] = @LastEditDate, [CreationDate] = @Cr" & _
            "eationDate, [Data1] = @Data1 WHERE ([TabDataId] = @TabDataId) AND (@sync_force_w" & _
            "rite = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count " & _
            "= @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data2", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data3", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Data1", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabDataId", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        param = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        param.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        ' 
        ' SelectConflictDeletedRowsCommand
        ' 
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [TabDataId], [DeletionDate] FROM dbo.ContactTabsData_Tombstone WHERE ([TabD" & _
            "ataId] = @TabDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabDataId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SelectConflictUpdatedRowsCommand
        ' 
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [Creati" & _
            "onDate], [Data1] FROM dbo.ContactTabsData WHERE ([TabDataId] = @TabDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TabDataId", System.Data.SqlDbType.UniqueIdentifier))
        ' 
        ' SelectIncrementalInsertsCommand
        ' 
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [Creati" & _
            "onDate], [Data1] FROM dbo.ContactTabsData WHERE ([CreationDate] > @sync_last_rec" & _
            "eived_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SelectIncrementalDeletesCommand
        ' 
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [TabDataId], [DeletionDate] FROM dbo.ContactTabsData_Tombstone WHERE (@sync" & _
            "_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDa" & _
            "te] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' 
        ' SelectIncrementalUpdatesCommand
        ' 
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [TabDataId], [TabId], [ObjectId], [Data2], [Data3], [LastEditDate], [Creati" & _
            "onDate], [Data1] FROM dbo.ContactTabsData WHERE ([LastEditDate] > @sync_last_rec" & _
            "eived_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] " & _
            "<= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

#End Region

End Class
