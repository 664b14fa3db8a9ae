' Defines the Sync Framework server adapter for the dbo.Coords table, which tells the sync
' provider how to read and write Coords rows on the server. The constructor fills in eight SQL
' commands and then the table name. Three commands apply incoming client changes: insert, update
' and delete. Two are read only after a write touches no row, to fetch the server's live row or
' its tombstone. Three pick outgoing changes between the last and new received anchors. Created
' rows are found by CreationDate, edited rows by LastEditDate, and deleted rows by DeletionDate in
' dbo.Coords_Tombstone.
Option Strict Off
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server

Public Class CoordsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter
    
    ''' <summary>
    ''' Every command and the table name are set here, so the adapter is complete once constructed;
    ''' nothing else in the class changes them afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New
        initializeCommands
        initializeAdapterProperties
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub initializeCommands()
        ' Applies a row created on the client; every column, including the client-supplied ID, is
        ' written as sent.
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Coords ([ID], [ObjectID], [ObjectTypeID], [CoordTypeID], [Coord],"& _ 
            " [LastEditDate], [CreationDate], [Country], [Idx], [Ext], [Line1], [Line2], [Cit"& _ 
            "y], [State], [ZipCode], [CountryName]) VALUES (@ID, @ObjectID, @ObjectTypeID, @Co"& _ 
            "ordTypeID, @Coord, @LastEditDate, @CreationDate, @Country, @Idx, @Ext, @Line1, @"& _ 
            "Line2, @City, @State, @ZipCode, @CountryName) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CoordTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Coord", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Idx", System.Data.SqlDbType.Int))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ext", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Line1", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Line2", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ZipCode", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        ' Each write command ends with SET @sync_row_count = @@rowcount, and the framework reads
        ' this output after execution; a value of 0 tells it the change was not applied, which it
        ' treats as a conflict or error rather than success.
        Dim _CoordsInsertCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _CoordsInsertCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _CoordsInsertCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(_CoordsInsertCommandSyncRowCountParam)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand
        ' The delete only removes the row if the server copy has not been edited since the client
        ' last received changes, unless the framework forces the write. Example: last received
        ' anchor 10:00, server LastEditDate 10:02, force write 0 gives 0 rows and @sync_row_count
        ' = 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Coords WHERE ([ID] = @ID) AND (@sync_force_write = 1 OR ([LastEdi"& _ 
            "tDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' @sync_force_write is set to 1 by the framework when a conflict is resolved in favour of
        ' the client, which bypasses the LastEditDate guard in the WHERE clause.
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim _CoordsDeleteCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _CoordsDeleteCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _CoordsDeleteCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(_CoordsDeleteCommandSyncRowCountParam)
        ' Same guard as the delete: a client edit overwrites the server row only if the server
        ' row's LastEditDate is at or before @sync_last_received_anchor, or the write is forced.
        ' An ID that no longer exists also yields a row count of 0.
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand
        Me.UpdateCommand.CommandText = "UPDATE dbo.Coords SET [ObjectID] = @ObjectID, [ObjectTypeID] = @ObjectTypeID, [Co"& _ 
            "ordTypeID] = @CoordTypeID, [Coord] = @Coord, [LastEditDate] = @LastEditDate, [Cr"& _ 
            "eationDate] = @CreationDate, [Country] = @Country, [Idx] = @Idx, [Ext] = @Ext, ["& _ 
            "Line1] = @Line1, [Line2] = @Line2, [City] = @City, [State] = @State, [ZipCode] ="& _ 
            " @ZipCode, [CountryName] = @CountryName WHERE ([ID] = @ID) AND (@sync_force_writ"& _ 
            "e = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @"& _ 
            "@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CoordTypeID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Coord", System.Data.SqlDbType.NVarChar))
        ' LastEditDate and CreationDate are copied from the client, so the outgoing change queries
        ' below compare against client-set times for rows that arrived through this command.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Country", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Idx", System.Data.SqlDbType.Int))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ext", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Line1", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Line2", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@City", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@State", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ZipCode", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CountryName", System.Data.SqlDbType.NVarChar))
        ' @ID is added after the SET values, but SqlClient binds text-command parameters by name,
        ' so the order in this collection does not have to match the SQL.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim _CoordsUpdateCommandSyncRowCountParam As System.Data.SqlClient.SqlParameter
        _CoordsUpdateCommandSyncRowCountParam = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        _CoordsUpdateCommandSyncRowCountParam.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(_CoordsUpdateCommandSyncRowCountParam)
        ' Used after a failed write to see whether the row was deleted on the server; it reads
        ' dbo.Coords_Tombstone, which is assumed to keep one row per deleted ID with its
        ' DeletionDate.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.Coords_Tombstone WHERE ([ID] = @ID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' Used after a failed write to fetch the server's current copy of the row, so the
        ' framework can report the conflicting values alongside the client's.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ID], [ObjectID], [ObjectTypeID], [CoordTypeID], [Coord], [LastEditDate], ["& _ 
            "CreationDate], [Country], [Idx], [Ext], [Line1], [Line2], [City], [State], [ZipC"& _ 
            "ode], [CountryName] FROM dbo.Coords WHERE ([ID] = @ID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.UniqueIdentifier))
        ' New rows are those whose CreationDate falls in the half-open window (last anchor, new
        ' anchor]. Example: last 10:00, new 10:05; a row created at 10:03 is sent once as an
        ' insert, and one created at exactly 10:00 was already covered by the previous window.
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ID], [ObjectID], [ObjectTypeID], [CoordTypeID], [Coord], [LastEditDate], ["& _ 
            "CreationDate], [Country], [Idx], [Ext], [Line1], [Line2], [City], [State], [ZipC"& _ 
            "ode], [CountryName] FROM dbo.Coords WHERE ([CreationDate] > @sync_last_received_"& _ 
            "anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' @sync_initialized = 0 makes this query return nothing, so a client that has never
        ' synchronized gets no tombstones; it has no old rows to remove.
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ID], [DeletionDate] FROM dbo.Coords_Tombstone WHERE (@sync_initialized = "& _ 
            "1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_ne"& _ 
            "w_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' The extra CreationDate <= last anchor test keeps a row out of the updates if it is new
        ' in this window. Example: last 10:00, new 10:05; created 09:00 and edited 10:02 gives an
        ' update; created 10:03 and edited 10:04 gives only an insert.
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ID], [ObjectID], [ObjectTypeID], [CoordTypeID], [Coord], [LastEditDate], ["& _ 
            "CreationDate], [Country], [Idx], [Ext], [Line1], [Line2], [City], [State], [ZipC"& _ 
            "ode], [CountryName] FROM dbo.Coords WHERE ([LastEditDate] > @sync_last_received_"& _ 
            "anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sy"& _ 
            "nc_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub initializeAdapterProperties()
        ' The framework pairs this adapter with the client table of the same name, so this string
        ' has to match the table name used in the sync configuration.
        MyBase.TableName = "Coords"
    End Sub
End Class
