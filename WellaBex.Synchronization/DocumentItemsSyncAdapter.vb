' Lets the DocumentItems table take part in synchronization through the sync framework's
' SyncAdapter. It builds parameterized SQL text commands that apply inserts, guarded updates and
' guarded deletes, that read a conflicting row by key, and that list changes between two DateTime
' anchors. Change tracking rests on each row's CreationDate and LastEditDate columns plus deletion
' records in DocumentItems_Tombstone, so those columns and that table must stay current for
' changes to be found. The constructor builds the commands and sets TableName, and the base class
' executes them and reads @sync_row_count after each write.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server

Public Class DocumentItemsSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' No Connection is assigned to any command here, so whatever executes them must supply one.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    ''' <summary>
    ''' The attribute makes the debugger step over this method rather than into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeCommands()
            ' Unlike the update and delete commands, the insert has no anchor or force-write
            ' guard, so whether a row with an existing DocItemId is rejected depends only on the
            ' table's own constraints.
            Me.InsertCommand = New SqlClient.SqlCommand()
            ' The SET must come straight after the INSERT, because @@rowcount reflects only the
            ' last statement run, and any statement placed between them would change the reported
            ' count.
            Me.InsertCommand.CommandText = "INSERT INTO dbo.DocumentItems ([DocItemId], [DocId], [ItemId], [ItemChapterId]" &
                ", [ItemIndex], [ItemNumber], [ItemName], [UofM], [Description], [ListPrice], [Q" &
                "uantity], [Discount], [DiscountPrice], [IsTaxExempt], [TaxPrice], [CommissionRa" &
                "te], [LastEditDate], [CreationDate], [Cost], [CostDriverID], [RawQty], [UnitQty]" &
                ", [UnitQtyModeID]) VALUES (@DocItemId, @DocId, @ItemId, @ItemChapterId, @ItemIn" &
                "dex, @ItemNumber, @ItemName, @UofM, @Description, @ListPrice, @Quantity, @Disco" &
                "unt, @DiscountPrice, @IsTaxExempt, @TaxPrice, @CommissionRate, @LastEditDate, @" &
                "CreationDate, @Cost, @CostDriverID, @RawQty, @UnitQty, @UnitQtyModeID) SET @sync" &
                "_row_count = @@rowcount"
            Me.InsertCommand.CommandType = CommandType.Text
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@DocItemId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@DocId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemId", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemChapterId", SqlDbType.Int))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemIndex", SqlDbType.Int))
            ' The NVarChar parameters are created without a size, so ADO.NET sizes them from the
            ' value assigned at execution time.
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemNumber", SqlDbType.NVarChar))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemName", SqlDbType.NVarChar))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UofM", SqlDbType.NVarChar))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ListPrice", SqlDbType.Money))
            ' Real is single-precision floating point, so Quantity, Discount, CommissionRate,
            ' RawQty and UnitQty keep only about seven significant digits, while the Money
            ' parameters are fixed-point.
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Quantity", SqlDbType.Real))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Discount", SqlDbType.Real))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@DiscountPrice", SqlDbType.Money))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsTaxExempt", SqlDbType.Bit))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TaxPrice", SqlDbType.Money))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CommissionRate", SqlDbType.Real))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Cost", SqlDbType.Money))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CostDriverID", SqlDbType.UniqueIdentifier))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@RawQty", SqlDbType.Real))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UnitQty", SqlDbType.Real))
            Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UnitQtyModeID", SqlDbType.Int))
            ' Each write command gets its own output parameter object, because an SqlParameter can
            ' belong to only one parameter collection and adding the same one twice throws. The
            ' sync framework treats a returned count of 0 as a row that was not applied and moves
            ' to conflict handling.
            Dim paramsync_row_count As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count.Direction = ParameterDirection.Output
            Me.InsertCommand.Parameters.Add(paramsync_row_count)

            Me.DeleteCommand = New SqlClient.SqlCommand()
            ' The guard stops a client delete from removing a row that changed on the server after
            ' the client last synced. For example, with @sync_last_received_anchor at 10:00 and a
            ' server LastEditDate of 10:05, no row matches unless @sync_force_write is 1, so the
            ' count is 0 and the server's edit survives. A row that no longer exists also yields
            ' 0.
            Me.DeleteCommand.CommandText = "DELETE FROM dbo.DocumentItems WHERE ([DocItemId] = @DocItemId) AND (@sync_force_" &
                "write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count" &
                " = @@rowcount"
            Me.DeleteCommand.CommandType = CommandType.Text
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@DocItemId", SqlDbType.UniqueIdentifier))
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
            Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Dim paramsync_row_count1 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count1.Direction = ParameterDirection.Output
            Me.DeleteCommand.Parameters.Add(paramsync_row_count1)

            Me.UpdateCommand = New SqlClient.SqlCommand()
            ' Every column is overwritten from the incoming values, including CreationDate and
            ' LastEditDate, under the same anchor guard as the delete. A row edited on the server
            ' after the anchor is therefore left untouched and reported with a count of 0 unless
            ' the write is forced.
            Me.UpdateCommand.CommandText = "UPDATE dbo.DocumentItems SET [DocId] = @DocId, [ItemId] = @ItemId, [ItemChapterId" &
                "] = @ItemChapterId, [ItemIndex] = @ItemIndex, [ItemNumber] = @ItemNumber, [ItemN" &
                "ame] = @ItemName, [UofM] = @UofM, [Description] = @Description, [ListPrice] = @L" &
                "istPrice, [Quantity] = @Quantity, [Discount] = @Discount, [DiscountPrice] = @Dis" &
                "countPrice, [IsTaxExempt] = @IsTaxExempt, [TaxPrice] = @TaxPrice, [LastEditDate]" &
                " = @LastEditDate, [CreationDate] = @CreationDate, CommissionRate = @CommissionRa" &
                "te, [Cost] = @Cost, [CostDriverID] = @CostDriverID, [RawQty] = @RawQty, [UnitQty" &
                "] = @UnitQty, [UnitQtyModeID] = @UnitQtyModeID WHERE ([DocItemId] = @DocItemId) " &
                "AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SE" &
                "T @sync_row_count = @@rowcount"
            Me.UpdateCommand.CommandType = CommandType.Text
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@DocId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemChapterId", SqlDbType.Int))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemIndex", SqlDbType.Int))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemNumber", SqlDbType.NVarChar))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ItemName", SqlDbType.NVarChar))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UofM", SqlDbType.NVarChar))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ListPrice", SqlDbType.Money))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Quantity", SqlDbType.Real))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Discount", SqlDbType.Real))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@DiscountPrice", SqlDbType.Money))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsTaxExempt", SqlDbType.Bit))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TaxPrice", SqlDbType.Money))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CommissionRate", SqlDbType.Real))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Cost", SqlDbType.Money))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CostDriverID", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@RawQty", SqlDbType.Real))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UnitQty", SqlDbType.Real))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UnitQtyModeID", SqlDbType.Int))
            ' @DocItemId appears only in the WHERE clause. It can sit after the data parameters
            ' because SqlClient binds parameters of a text command by name, not by position.
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@DocItemId", SqlDbType.UniqueIdentifier))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
            Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Dim paramsync_row_count2 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
            paramsync_row_count2.Direction = ParameterDirection.Output
            Me.UpdateCommand.Parameters.Add(paramsync_row_count2)

            ' This is used after a write reports 0 rows, to see whether the row was deleted on the
            ' server. It returns the key and DeletionDate from the tombstone table, or no row if
            ' the item was never deleted there.
            Me.SelectConflictDeletedRowsCommand = New SqlClient.SqlCommand()
            Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [DocItemId], [DeletionDate] FROM dbo.DocumentItems_Tombstone WHERE ([DocIt" &
                "emId] = @DocItemId)"
            Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
            Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@DocItemId", SqlDbType.UniqueIdentifier))

            ' This returns the server's current version of a single row for conflict resolution.
            ' Its column list matches the incremental selects, so conflicting and enumerated rows
            ' share one shape.
            Me.SelectConflictUpdatedRowsCommand = New SqlClient.SqlCommand()
            Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [DocItemId], [DocId], [ItemId], [ItemChapterId], [ItemIndex], [ItemNumber]" &
                ", [ItemName], [UofM], [Description], [ListPrice], [Quantity], [Discount], [Disc" &
                "ountPrice], [IsTaxExempt], [TaxPrice], [CommissionRate], [Cost], [CostDriverID]," &
                " [RawQty], [UnitQty], [UnitQtyModeID], [LastEditDate], [CreationDate] FROM dbo.D" &
                "ocumentItems WHERE ([DocItemId] = @DocItemId)"
            Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
            Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@DocItemId", SqlDbType.UniqueIdentifier))

            ' The window is open at the last anchor and closed at the new one, so consecutive
            ' syncs do not overlap when the next last anchor equals this new anchor. With a window
            ' of (10:00, 11:00], rows created at 10:30 or 11:00 are sent, while a row created at
            ' exactly 10:00 fell in the previous window.
            Me.SelectIncrementalInsertsCommand = New SqlClient.SqlCommand()
            Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [DocItemId], [DocId], [ItemId], [ItemChapterId], [ItemIndex], [ItemNumber]" &
                ", [ItemName], [UofM], [Description], [ListPrice], [Quantity], [Discount], [Disc" &
                "ountPrice], [IsTaxExempt], [TaxPrice], [CommissionRate], [Cost], [CostDriverID]," &
                " [RawQty], [UnitQty], [UnitQtyModeID], [LastEditDate], [CreationDate] FROM dbo.D" &
                "ocumentItems WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDat" &
                "e] <= @sync_new_received_anchor)"
            Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
            Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

            ' When @sync_initialized is 0, the filter is false for every tombstone, so no deletes
            ' are returned for a client that has not completed a sync yet.
            Me.SelectIncrementalDeletesCommand = New SqlClient.SqlCommand()
            Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [DocItemId], [DeletionDate] FROM dbo.DocumentItems_Tombstone WHERE (@sync_" &
                "initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDat" &
                "e] <= @sync_new_received_anchor)"
            Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_initialized", SqlDbType.Bit))
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

            ' The CreationDate test keeps rows created inside the window out of the updates, since
            ' the inserts query already sends them. In a window of (10:00, 11:00], a row created
            ' at 10:30 and edited at 10:45 arrives only as an insert, while a row created at 09:00
            ' and edited at 10:45 arrives here.
            Me.SelectIncrementalUpdatesCommand = New SqlClient.SqlCommand()
            Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [DocItemId], [DocId], [ItemId], [ItemChapterId], [ItemIndex], [ItemNumber]" &
                ", [ItemName], [UofM], [Description], [ListPrice], [Quantity], [Discount], [Disc" &
                "ountPrice], [IsTaxExempt], [TaxPrice], [CommissionRate], [Cost], [CostDriverID]," &
                " [RawQty], [UnitQty], [UnitQtyModeID], [LastEditDate], [CreationDate] FROM dbo.D" &
                "ocumentItems WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDat" &
                "e] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor" &
                ")"
            Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
            Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
            Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        End Sub

    ''' <summary>
    ''' The provider matches this adapter to a sync table by TableName, so the string has to equal
    ''' the table name used in the sync configuration.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "DocumentItems"
    End Sub
End Class
