' Defines the server-side commands that a Sync Framework SyncAdapter uses to exchange
' ContactDetailData rows, each identified by the single key ContactDetailDataId. All commands and
' the table name are set in the constructor, and the framework then supplies the sync_ session
' parameters and runs the commands. Only CreationDate and LastEditDate take part in change
' detection: they place each row into the insert or update window between two anchors. Deletions
' come from the ContactDetailData_Tombstone table. When a write changes no rows, it reports 0 in
' @sync_row_count, and the conflict selects then fetch the server's version of the row.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data.Server

''' <summary>
''' Keeps no fields of its own, and every command it configures is stored in a property inherited
''' from SyncAdapter.
''' </summary>
Public Class ContactDetailDataSyncAdapter
    Inherits SyncAdapter

    '''<summary>
    ''' Constructor.  
    ''' </summary>
    Public Sub New()

        ' Neither call reads anything the other sets, so swapping them changes nothing.
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()

    End Sub

    ''' <summary>
    ''' Initialize Insert, Update, Delete, and Select Commands
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeCommands()

        Me.InsertCommand = New SqlCommand()
        ' All ten columns, including both change-tracking dates, are taken from the incoming row.
        ' The inserted row therefore keeps the client's CreationDate, and that value decides which
        ' window later picks the row up. DateData and DetailsStamp are ordinary data and play no
        ' part in the anchor comparisons.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.ContactDetailData ([ContactDetailDataId], [ContactDetailFieldId], [ContactId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp]) VALUES (@ContactDetailDataId, @ContactDetailFieldId, @ContactId, @Data, @LastEditDate, @CreationDate, @DateData, @NumericData, @Notes, @DetailsStamp) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactDetailDataId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactDetailFieldId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DateData", SqlDbType.DateTime))
        ' NumericData is declared as Decimal, and Notes below is declared as NText, matching the
        ' column types that the statements read and write.
        Me.InsertCommand.Parameters.Add(New SqlParameter("@NumericData", SqlDbType.Decimal))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NText))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))
        ' The output value is read after the batch runs, and a value of 0 marks the row as not
        ' applied.
        Dim paramContactDetailDatasync_row_count As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactDetailDatasync_row_count.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(paramContactDetailDatasync_row_count)

        Me.DeleteCommand = New SqlCommand()
        ' The delete matches on the single key and is guarded by the anchor unless
        ' @sync_force_write is 1. For example, with an anchor of 08:00, a server row last edited
        ' at 07:45 is removed, but one edited at 08:05 is left in place and @sync_row_count
        ' returns 0.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.ContactDetailData WHERE ([ContactDetailDataId] = @ContactDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@ContactDetailDataId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramContactDetailDatasync_row_count1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactDetailDatasync_row_count1.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(paramContactDetailDatasync_row_count1)

        Me.UpdateCommand = New SqlCommand()
        ' Every non-key column is overwritten, including LastEditDate and CreationDate, so the
        ' server row takes on the incoming timestamps. The guard on the next write is then
        ' compared against those values.
        Me.UpdateCommand.CommandText = "UPDATE dbo.ContactDetailData SET [ContactDetailFieldId] = @ContactDetailFieldId, [ContactId] = @ContactId, [Data] = @Data, [LastEditDate] = @LastEditDate, [CreationDate] = @CreationDate, [DateData] = @DateData, [NumericData] = @NumericData, [Notes] = @Notes, [DetailsStamp] = @DetailsStamp WHERE ([ContactDetailDataId] = @ContactDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactDetailFieldId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Data", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DateData", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@NumericData", SqlDbType.Decimal))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@Notes", SqlDbType.NText))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DetailsStamp", SqlDbType.DateTime))
        ' The key parameter is added after the SET values, but SqlClient matches parameters by
        ' name, so its position does not matter.
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactDetailDataId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Dim paramContactDetailDatasync_row_count2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        paramContactDetailDatasync_row_count2.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(paramContactDetailDatasync_row_count2)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand()
        ' Returns only the key and DeletionDate, which is enough to show that the row was deleted
        ' on the server and when.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [ContactDetailDataId], [DeletionDate] FROM dbo.ContactDetailData_Tombstone WHERE ([ContactDetailDataId] = @ContactDetailDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@ContactDetailDataId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand()
        ' Reads the full live row so that a conflict can be judged against every current server
        ' value, not just the dates.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [ContactDetailDataId], [ContactDetailFieldId], [ContactId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.ContactDetailData WHERE ([ContactDetailDataId] = @ContactDetailDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@ContactDetailDataId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand()
        ' The inclusive upper bound and exclusive lower bound mean that consecutive windows never
        ' overlap, so each creation time falls into exactly one sync. For example, windows (08:00,
        ' 09:00] and (09:00, 10:00] place a row created at 09:00 only in the first.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [ContactDetailDataId], [ContactDetailFieldId], [ContactId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.ContactDetailData WHERE ([CreationDate] > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand()
        ' Tombstones are withheld until the @sync_initialized flag is 1. After that, they are
        ' selected by DeletionDate in the same half-open window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [ContactDetailDataId], [DeletionDate] FROM dbo.ContactDetailData_Tombstone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand()
        ' A row both created and edited inside the window is excluded here because its
        ' CreationDate is later than the last anchor. It is sent once, as an insert carrying its
        ' latest values.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [ContactDetailDataId], [ContactDetailFieldId], [ContactId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp] FROM dbo.ContactDetailData WHERE ([LastEditDate] > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

    End Sub

    ''' <summary>
    ''' Intialize the TableName property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitializeAdapterProperties()

        ' Must match the name of the sync table this adapter serves, since the framework uses it
        ' to pair the adapter with that table.
        Me.TableName = "ContactDetailData"

    End Sub

End Class
