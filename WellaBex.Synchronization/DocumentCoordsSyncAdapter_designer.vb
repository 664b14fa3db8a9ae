' Three server-side sync adapters, one each for the DocumentCoords, GeoLocation and
' CampaignElements tables, each a fixed set of parameterized T-SQL commands built by its
' constructor and run by the Microsoft Sync Framework server provider. Downloads go through the
' three SelectIncremental commands, which split rows into inserts, updates and deletes by
' comparing CreationDate, LastEditDate and the tombstone DeletionDate with the last and new
' received anchors the framework supplies. Uploads go through InsertCommand, UpdateCommand and
' DeleteCommand, whose @sync_row_count output tells the framework whether a change was applied.
' When a change was not applied, the two SelectConflict commands fetch the server's current row or
' tombstone entry. The adapters share no state, and each one's TableName ties it to the table of
' that name in the sync setup.
Option Strict Off
Option Explicit On

''' <summary>
''' Adapter for DocumentCoords, keyed by the uniqueidentifier DocumentID, with Email, Phone and Fax
''' as nvarchar; deleted keys are read from DocumentCoords_Tombstone, which these commands only
''' query and never write.
''' </summary>
Public Class DocumentCoordsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    
    ''' <summary>
    ''' All setup happens here, so an instance is complete as soon as it is constructed and can be
    ''' handed straight to the server provider.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Building the commands and setting TableName do not depend on each other, so their order
        ' has no effect, but both must finish before the framework uses the adapter.
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub
    
    ''' <summary>
    ''' Assigns all eight commands the framework can call. No Connection or Transaction is set on
    ''' any of them, so whatever executes them must supply one. SqlClient binds parameters by name,
    ''' so the order they are added in need not follow the order they appear in the SQL text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' The insert has no anchor or force-write test, so it raises no conflict of its own. When
        ' the row is written, @@rowcount is 1. The client's LastEditDate and CreationDate are
        ' stored unchanged, and these are the values the download windows later compare.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.DocumentCoords ([DocumentID], [Email], [Phone], [Fax], [LastEdit"& _ 
            "Date], [CreationDate]) VALUES (@DocumentID, @Email, @Phone, @Fax, @LastEditDate"& _ 
            ", @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DocumentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The parameter must be an Output parameter so the trailing SET can hand @@rowcount back.
        ' The framework reads it after the command runs and treats 0 as a change that was not
        ' applied.
        Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The delete only runs when @sync_force_write = 1 or the server row was last edited at or
        ' before the client's last received anchor. Example: anchor 10:00 and server edit 10:02
        ' give no match and a row count of 0, so the framework reports a conflict. A row that is
        ' already gone also gives 0. A retry with force write skips the edit check.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.DocumentCoords WHERE ([DocumentID] = @DocumentID) AND (@sync_for"& _ 
            "ce_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_co"& _ 
            "unt = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DocumentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' The same guard as the delete protects the server row, but the update also overwrites
        ' CreationDate with the client's value. That moves the row between the insert and update
        ' windows of later downloads if the two values differ.
        Me.UpdateCommand.CommandText = "UPDATE dbo.DocumentCoords SET [Email] = @Email, [Phone] = @Phone, [Fax] = @Fax, "& _ 
            "[LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate WHERE ([Document"& _ 
            "ID] = @DocumentID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_"& _ 
            "received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Phone", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Fax", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        ' The key parameter is added after the SET values even though the table lists it first;
        ' binding by name keeps this correct.
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DocumentID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
        ' When an uploaded change fails, this looks up the key in the tombstone table. A returned
        ' row (key plus DeletionDate) shows the server has already deleted it; an empty result
        ' means it has no record of a delete.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [DocumentID], [DeletionDate] FROM dbo.DocumentCoords_Tombstone WHERE ([Doc"& _ 
            "umentID] = @DocumentID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DocumentID", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the server's current version of the row, with every column, so a conflict can
        ' show both sides. It returns nothing if the row does not exist on the server.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [DocumentID], [Email], [Phone], [Fax], [LastEditDate], [CreationDate] FROM"& _ 
            " dbo.DocumentCoords WHERE ([DocumentID] = @DocumentID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DocumentID", System.Data.SqlDbType.UniqueIdentifier))
        ' The window is open at the last anchor and closed at the new one, so each row is sent in
        ' exactly one sync. Example: last 10:00, new 10:05. A row created at 10:00 went out in the
        ' previous sync, one created at 10:05 goes now, and one created at 10:06 waits. If the
        ' last anchor is NULL, the > test is unknown and no rows come back.
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [DocumentID], [Email], [Phone], [Fax], [LastEditDate], [CreationDate] FROM"& _ 
            " dbo.DocumentCoords WHERE ([CreationDate] > @sync_last_received_anchor AND [Crea"& _ 
            "tionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' The @sync_initialized = 1 gate returns nothing when the framework reports an
        ' uninitialized client, because a new client holds none of the rows being removed.
        ' Otherwise it uses the same half-open window as the inserts, applied to DeletionDate.
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [DocumentID], [DeletionDate] FROM dbo.DocumentCoords_Tombstone WHERE (@syn"& _ 
            "c_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionD"& _ 
            "ate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        ' CreationDate <= last anchor leaves out rows created in this window, which the inserts
        ' query already returns. Example: last 10:00, new 10:05. Row A, created 09:00 and edited
        ' 10:03, comes down as an update. Row B, created 10:01 and edited 10:04, comes down only
        ' as an insert.
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [DocumentID], [Email], [Phone], [Fax], [LastEditDate], [CreationDate] FROM"& _ 
            " dbo.DocumentCoords WHERE ([LastEditDate] > @sync_last_received_anchor AND [Last"& _ 
            "EditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_receive"& _ 
            "d_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub
    
    ''' <summary>
    ''' TableName is the only adapter property set. The framework pairs the adapter with a table by
    ''' this exact string, so renaming it on one side alone breaks the match.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "DocumentCoords"
    End Sub
End Class

''' <summary>
''' Adapter for GeoLocation, keyed by ObjectID. It repeats the DocumentCoords command pattern with
''' an nvarchar address and float GeoX and GeoY coordinates.
''' </summary>
Public Class GeoLocationSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Same two-step construction as the other adapters: the commands first, then the table name.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    ''' <summary>
    ''' Builds the same eight commands as DocumentCoords over GeoLocation and GeoLocation_Tombstone.
    ''' The anchor and row-count parameters work the same way.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' GeoX and GeoY use SqlDbType.Float, which maps to .NET Double, so coordinates pass
        ' through as doubles with no decimal scale applied.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.GeoLocation ([ObjectID], [GeoLocationAddress], [GeoX], [GeoY], [L"& _
            "astEditDate], [CreationDate]) VALUES (@ObjectID, @GeoLocationAddress, @GeoX, @Ge"& _
            "oY, @LastEditDate, @CreationDate) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoLocationAddress", System.Data.SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoX", System.Data.SqlDbType.[Float]))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoY", System.Data.SqlDbType.[Float]))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The edit check reads the server row's LastEditDate, not the client's. A client delete of
        ' a location edited on the server after the last download therefore affects 0 rows and
        ' comes back as a conflict.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.GeoLocation WHERE ([ObjectID] = @ObjectID) AND (@sync_force_write"& _
            " = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@"& _
            "rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' Every non-key column is replaced from the client row. A row updated by force write takes
        ' the client's LastEditDate, even if that is older than the server's.
        Me.UpdateCommand.CommandText = "UPDATE dbo.GeoLocation SET [GeoLocationAddress] = @GeoLocationAddress, [GeoX] = @"& _
            "GeoX, [GeoY] = @GeoY, [LastEditDate] = @LastEditDate, [CreationDate] = @Creation"& _
            "Date WHERE ([ObjectID] = @ObjectID) AND (@sync_force_write = 1 OR ([LastEditDate"& _
            "] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoLocationAddress", System.Data.SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoX", System.Data.SqlDbType.[Float]))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@GeoY", System.Data.SqlDbType.[Float]))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
        ' Returns the GeoLocation_Tombstone entry for the key, if there is one, so a failed upload
        ' can be recognised as colliding with a server delete.
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ObjectID], [DeletionDate] FROM dbo.GeoLocation_Tombstone WHERE ([ObjectID"& _
            "] = @ObjectID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        ' Returns the live server row for the key so the conflict carries the server's address and
        ' coordinates.
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ObjectID], [GeoLocationAddress], [GeoX], [GeoY], [LastEditDate], [Creation"& _
            "Date] FROM dbo.GeoLocation WHERE ([ObjectID] = @ObjectID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ObjectID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Example: a row created at exactly 10:00 with last anchor 10:00 fails the > test here. It
        ' was already included in the earlier window that ended at 10:00.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ObjectID], [GeoLocationAddress], [GeoX], [GeoY], [LastEditDate], [Creation"& _
            "Date] FROM dbo.GeoLocation WHERE ([CreationDate] > @sync_last_received_anchor AN"& _
            "D [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' Tombstone entries whose DeletionDate falls in the window are sent as deletes, and only
        ' to initialized clients.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ObjectID], [DeletionDate] FROM dbo.GeoLocation_Tombstone WHERE (@sync_init"& _
            "ialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <"& _
            "= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' Example: a row created at 10:00 and edited at 10:02, with anchors 10:00 and 10:05,
        ' passes CreationDate <= 10:00. It comes down as an update, which matches its insert
        ' having gone out in the earlier window.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ObjectID], [GeoLocationAddress], [GeoX], [GeoY], [LastEditDate], [Creation"& _
            "Date] FROM dbo.GeoLocation WHERE ([LastEditDate] > @sync_last_received_anchor AN"& _
            "D [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_"& _
            "received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        ' This must match the GeoLocation table name used in the sync setup.
        Me.TableName = "GeoLocation"
    End Sub
End Class

''' <summary>
''' Adapter for CampaignElements, keyed by CampaignElementID. CampaignID, LeadID and ContactID are
''' uniqueidentifiers, Email is varchar, and Contacted is a DateTime. Only CreationDate and
''' LastEditDate drive the download windows, and Contacted plays no part in them.
''' </summary>
Public Class CampaignElementsSyncAdapter
    Inherits Microsoft.Synchronization.Data.Server.SyncAdapter

    ''' <summary>
    ''' Builds the commands, then sets the table name, as the other two adapters do.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    ''' <summary>
    ''' Eight commands over CampaignElements and CampaignElements_Tombstone, laid out like the other
    ''' adapters but with eight data columns instead of six.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeCommands()
        Me.InsertCommand = New System.Data.SqlClient.SqlCommand()
        ' In this table CreationDate comes before LastEditDate in the column list; the VALUES list
        ' follows the same order, and parameters bind by name.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.CampaignElements ([CampaignElementID], [CampaignID], [LeadID], [C"& _
            "ontactID], [Email], [CreationDate], [LastEditDate], [Contacted]) VALUES (@Campa"& _
            "ignElementID, @CampaignID, @LeadID, @ContactID, @Email, @CreationDate, @LastEdit"& _
            "Date, @Contacted) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = System.Data.CommandType.Text
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignElementID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactID", System.Data.SqlDbType.UniqueIdentifier))
        ' Email is typed VarChar here, unlike the NVarChar Email in DocumentCoords. This parameter
        ' type has to stay in step with the column if the column changes.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.VarChar))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        ' Contacted is a DateTime. A new Contacted value reaches other clients only if
        ' LastEditDate is moved into the download window along with it.
        Me.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Contacted", System.Data.SqlDbType.DateTime))
        Dim paramInsert_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramInsert_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramInsert_sync_row_count)
        Me.DeleteCommand = New System.Data.SqlClient.SqlCommand()
        ' The delete is guarded like the others. With force write 0, a server edit after the last
        ' received anchor or a key that is already missing gives a row count of 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.CampaignElements WHERE ([CampaignElementID] = @CampaignElementID"& _
            ") AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) "& _
            "SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = System.Data.CommandType.Text
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignElementID", System.Data.SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramDelete_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramDelete_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramDelete_sync_row_count)
        Me.UpdateCommand = New System.Data.SqlClient.SqlCommand()
        ' All seven non-key columns are overwritten, including CampaignID, LeadID and ContactID. A
        ' client update can therefore change which campaign, lead and contact the element points
        ' to.
        Me.UpdateCommand.CommandText = "UPDATE dbo.CampaignElements SET [CampaignID] = @CampaignID, [LeadID] = @LeadID, ["& _
            "ContactID] = @ContactID, [Email] = @Email, [CreationDate] = @CreationDate, [Last"& _
            "EditDate] = @LastEditDate, [Contacted] = @Contacted WHERE ([CampaignElementID] ="& _
            " @CampaignElementID) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_las"& _
            "t_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = System.Data.CommandType.Text
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LeadID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContactID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Email", System.Data.SqlDbType.VarChar))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CreationDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@LastEditDate", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Contacted", System.Data.SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignElementID", System.Data.SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_force_write", System.Data.SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Dim paramUpdate_sync_row_count As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@sync_row_count", System.Data.SqlDbType.Int)
        paramUpdate_sync_row_count.Direction = System.Data.ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramUpdate_sync_row_count)
        Me.SelectConflictDeletedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Looks up the key in CampaignElements_Tombstone to show whether the server has already
        ' deleted the element behind a failed upload.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [CampaignElementID], [DeletionDate] FROM dbo.CampaignElements_Tombstone WH"& _
            "ERE ([CampaignElementID] = @CampaignElementID)"
        Me.SelectConflictDeletedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignElementID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectConflictUpdatedRowsCommand = New System.Data.SqlClient.SqlCommand()
        ' Returns the full current server row, with all eight columns, to stand for the server
        ' side of a conflict.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [CampaignElementID], [CampaignID], [LeadID], [ContactID], [Email], [Creatio"& _
            "nDate], [LastEditDate], [Contacted] FROM dbo.CampaignElements WHERE ([CampaignE"& _
            "lementID] = @CampaignElementID)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CampaignElementID", System.Data.SqlDbType.UniqueIdentifier))
        Me.SelectIncrementalInsertsCommand = New System.Data.SqlClient.SqlCommand()
        ' Example: last 10:00, new 10:05. An element created at 10:04 is sent as an insert
        ' carrying whatever Contacted and LastEditDate it holds at the time of the sync.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [CampaignElementID], [CampaignID], [LeadID], [ContactID], [Email], [Creatio"& _
            "nDate], [LastEditDate], [Contacted] FROM dbo.CampaignElements WHERE ([CreationDa"& _
            "te] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor"& _
            ")"
        Me.SelectIncrementalInsertsCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New System.Data.SqlClient.SqlCommand()
        ' The tombstone window on DeletionDate is half-open like the other windows, and it is
        ' skipped entirely while @sync_initialized is 0.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [CampaignElementID], [DeletionDate] FROM dbo.CampaignElements_Tombstone WHE"& _
            "RE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [D"& _
            "eletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_initialized", System.Data.SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New System.Data.SqlClient.SqlCommand()
        ' Elements created before or at the last anchor and edited inside the window come down
        ' here. Ones created inside the window are left to the inserts query, so no element is
        ' sent twice in one sync.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [CampaignElementID], [CampaignID], [LeadID], [ContactID], [Email], [Creatio"& _
            "nDate], [LastEditDate], [Contacted] FROM dbo.CampaignElements WHERE ([LastEditD"& _
            "ate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anch"& _
            "or AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = System.Data.CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_last_received_anchor", System.Data.SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter("@sync_new_received_anchor", System.Data.SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Sets the pairing name; nothing else about the adapter is configured here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitializeAdapterProperties()
        ' This string must match the CampaignElements table name exactly in the sync setup.
        Me.TableName = "CampaignElements"
    End Sub
End Class
