' Sets up the Sync Framework server adapter for dbo.QuotationDetailData: the SQL used to apply a
' client's inserts, updates and deletes, to enumerate the server's own changes and to look up
' conflicting rows. It follows the same pattern as the other table adapters. Creation and edit
' timestamps, plus the DeletionDate in dbo.QuotationDetailData_Tombstone, are compared against the
' DateTime anchors the runtime passes in each session. Writes are guarded so that a row changed on
' the server after the last received anchor is not overwritten or deleted unless @sync_force_write
' is 1. The table name is set last, after all commands exist.
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

''' <summary>
''' Carries typed values in separate columns (Data as text, DateData, NumericData and Notes)
''' alongside the two foreign ids. Every statement in this class lists all of them, so a new column
''' must be added to the insert, the update, the conflict select and both incremental selects.
''' </summary>
Public Class QuotationDetailDataSyncAdapter
Inherits SyncAdapter

    ''' <summary>
    ''' All commands are built here, so a new instance needs no further setup before the runtime
    ''' uses it. The only missing pieces are the connection and the parameter values.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        Me.InitializeCommands
        Me.InitializeAdapterProperties
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()

        ' ---------------------------------
        ' InsertCommand
        ' ---------------------------------
        Me.InsertCommand = New SqlCommand
        ' The whole statement is one string literal, while the other statements are split across
        ' concatenated pieces; both forms produce a single batch. SET @sync_row_count = @@rowcount
        ' must stay directly after the INSERT, because @@rowcount only reflects the statement just
        ' before it.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.QuotationDetailData ([QuotationDetailDataId], [QuotationDetailFieldId], [QuotationId], [Data], [LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStamp]) VALUES (@QuotationDetailDataId, @QuotationDetailFieldId, @QuotationId, @Data, @LastEditDate, @CreationDate, @DateData, @NumericData, @Notes, @DetailsStamp) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text

        ' QuotationDetailDataId
        Dim param0 As SqlParameter = New SqlParameter("@QuotationDetailDataId", SqlDbType.UniqueIdentifier)

        Me.InsertCommand.Parameters.Add(param0)

        ' QuotationDetailFieldId
        Dim param1 As SqlParameter = New SqlParameter("@QuotationDetailFieldId", SqlDbType.UniqueIdentifier)

        Me.InsertCommand.Parameters.Add(param1)

        ' QuotationId
        Dim param2 As SqlParameter = New SqlParameter("@QuotationId", SqlDbType.UniqueIdentifier)

        Me.InsertCommand.Parameters.Add(param2)

        ' Data
        Dim param3 As SqlParameter = New SqlParameter("@Data", SqlDbType.NVarChar)

        Me.InsertCommand.Parameters.Add(param3)

        ' LastEditDate
        Dim param4 As SqlParameter = New SqlParameter("@LastEditDate", SqlDbType.DateTime)

        Me.InsertCommand.Parameters.Add(param4)

        ' CreationDate
        Dim param5 As SqlParameter = New SqlParameter("@CreationDate", SqlDbType.DateTime)

        Me.InsertCommand.Parameters.Add(param5)

        ' DateData
        Dim param6 As SqlParameter = New SqlParameter("@DateData", SqlDbType.DateTime)

        Me.InsertCommand.Parameters.Add(param6)

        ' NumericData
        Dim param7 As SqlParameter = New SqlParameter("@NumericData", SqlDbType.Decimal)

        Me.InsertCommand.Parameters.Add(param7)

        ' Notes
        Dim param8 As SqlParameter = New SqlParameter("@Notes", SqlDbType.NText)

        ' Notes is declared as NText in both the insert and the update, unlike the NVarChar Data
        ' column, so the parameter type must match that column's definition.
        Me.InsertCommand.Parameters.Add(param8)

        ' DetailsStamp
        Dim param9 As SqlParameter = New SqlParameter("@DetailsStamp", SqlDbType.DateTime)

        ' DetailsStamp is only stored and returned. None of the WHERE clauses in this class filter
        ' on it; change detection relies solely on CreationDate, LastEditDate and DeletionDate.
        Me.InsertCommand.Parameters.Add(param9)

        ' sync_row_count
        Dim param10 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        ' After the insert, the runtime reads this output value. A 0 tells it the row was not
        ' applied.
        param10.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param10)

        ' ---------------------------------
        ' DeleteCommand
        ' ---------------------------------
        Me.DeleteCommand = New SqlCommand
        ' The guard compares the server's LastEditDate with the last received anchor. With anchor
        ' 10:00, a row last edited at 09:50 is deleted, but one edited at 10:20 is kept, and the
        ' row count of 0 signals a conflict. Passing @sync_force_write = 1 skips that check and
        ' deletes by key alone.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.QuotationDetailData WHERE ([QuotationDetailDataId] = @QuotationD"& _ 
            "etailDataId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_receiv"& _ 
            "ed_anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text

        ' QuotationDetailDataId
        Dim param11 As SqlParameter = New SqlParameter("@QuotationDetailDataId", SqlDbType.UniqueIdentifier)

        Me.DeleteCommand.Parameters.Add(param11)

        ' sync_force_write
        Dim param12 As SqlParameter = New SqlParameter("@sync_force_write", SqlDbType.Bit)

        Me.DeleteCommand.Parameters.Add(param12)

        ' sync_last_received_anchor
        Dim param13 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.DeleteCommand.Parameters.Add(param13)

        ' sync_row_count
        Dim param14 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        param14.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param14)

        ' ---------------------------------
        ' UpdateCommand
        ' ---------------------------------
        Me.UpdateCommand = New SqlCommand
        ' Rewrites every non-key column, including CreationDate, under the same edit-time guard as
        ' the delete. If the key does not exist, or the row was edited after the anchor, zero rows
        ' change and @sync_row_count reports 0.
        Me.UpdateCommand.CommandText = "UPDATE dbo.QuotationDetailData SET [QuotationDetailFieldId] = @QuotationDetailFi"& _ 
            "eldId, [QuotationId] = @QuotationId, [Data] = @Data, [LastEditDate] = @LastEditD"& _ 
            "ate, [CreationDate] = @CreationDate, [DateData] = @DateData, [NumericData] = @Nu"& _ 
            "mericData, [Notes] = @Notes, [DetailsStamp] = @DetailsStamp WHERE ([QuotationDet"& _ 
            "ailDataId] = @QuotationDetailDataId) AND (@sync_force_write = 1 OR ([LastEditDat"& _ 
            "e] <= @sync_last_received_anchor)) SET @sync_row_coun"& _ 
            "t = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text

        ' QuotationDetailFieldId
        Dim param15 As SqlParameter = New SqlParameter("@QuotationDetailFieldId", SqlDbType.UniqueIdentifier)

        Me.UpdateCommand.Parameters.Add(param15)

        ' QuotationId
        Dim param16 As SqlParameter = New SqlParameter("@QuotationId", SqlDbType.UniqueIdentifier)

        Me.UpdateCommand.Parameters.Add(param16)

        ' Data
        Dim param17 As SqlParameter = New SqlParameter("@Data", SqlDbType.NVarChar)

        Me.UpdateCommand.Parameters.Add(param17)

        ' LastEditDate
        Dim param18 As SqlParameter = New SqlParameter("@LastEditDate", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param18)

        ' CreationDate
        Dim param19 As SqlParameter = New SqlParameter("@CreationDate", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param19)

        ' DateData
        Dim param20 As SqlParameter = New SqlParameter("@DateData", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param20)

        ' NumericData
        Dim param21 As SqlParameter = New SqlParameter("@NumericData", SqlDbType.Decimal)

        Me.UpdateCommand.Parameters.Add(param21)

        ' Notes
        Dim param22 As SqlParameter = New SqlParameter("@Notes", SqlDbType.NText)

        Me.UpdateCommand.Parameters.Add(param22)

        ' DetailsStamp
        Dim param23 As SqlParameter = New SqlParameter("@DetailsStamp", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param23)

        ' QuotationDetailDataId
        Dim param24 As SqlParameter = New SqlParameter("@QuotationDetailDataId", SqlDbType.UniqueIdentifier)

        ' The WHERE-clause parameters are added last, but SqlClient matches them by name, so
        ' moving these Add calls changes nothing.
        Me.UpdateCommand.Parameters.Add(param24)

        ' sync_force_write
        Dim param25 As SqlParameter = New SqlParameter("@sync_force_write", SqlDbType.Bit)

        Me.UpdateCommand.Parameters.Add(param25)

        ' sync_last_received_anchor
        Dim param26 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.UpdateCommand.Parameters.Add(param26)

        ' sync_row_count
        Dim param27 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)

        param27.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param27)

        ' ---------------------------------
        ' SelectConflictDeletedRowsCommand
        ' ---------------------------------
        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' Looks up only the tombstone row for the given key. An empty result means the server has
        ' no record of deleting it.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [QuotationDetailDataId], [DeletionDate] FROM dbo.QuotationDetailData_Tombs"& _ 
            "tone WHERE ([QuotationDetailDataId] = @QuotationDetailDataId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text

        ' QuotationDetailDataId
        Dim param28 As SqlParameter = New SqlParameter("@QuotationDetailDataId", SqlDbType.UniqueIdentifier)

        Me.SelectConflictDeletedRowsCommand.Parameters.Add(param28)

        ' ---------------------------------
        ' SelectConflictUpdatedRowsCommand
        ' ---------------------------------
        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Fetches the current server copy of one row with every column. This lets the runtime show
        ' both sides when an update or delete reported 0 rows.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [QuotationDetailDataId], [QuotationDetailFieldId], [QuotationId], [Data], "& _ 
            "[LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStam"& _ 
            "p] FROM dbo.QuotationDetailData WHERE ([QuotationDetailDataId] = @QuotationDetai"& _ 
            "lDataId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text

        ' QuotationDetailDataId
        Dim param29 As SqlParameter = New SqlParameter("@QuotationDetailDataId", SqlDbType.UniqueIdentifier)

        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(param29)

        ' ---------------------------------
        ' SelectIncrementalInsertsCommand
        ' ---------------------------------
        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' Selects rows whose CreationDate lies after the last anchor and at or before the new one.
        ' For example, with anchors 08:00 and 09:00, a detail created at 09:00 is included, but
        ' one created at 08:00 was already sent in the previous window.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [QuotationDetailDataId], [QuotationDetailFieldId], [QuotationId], [Data], "& _ 
            "[LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStam"& _ 
            "p] FROM dbo.QuotationDetailData WHERE ([CreationDate] > @sync_last_received_anch"& _ 
            "or AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text

        ' sync_last_received_anchor
        Dim param30 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalInsertsCommand.Parameters.Add(param30)

        ' sync_new_received_anchor
        Dim param31 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalInsertsCommand.Parameters.Add(param31)

        ' ---------------------------------
        ' SelectIncrementalDeletesCommand
        ' ---------------------------------
        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' The @sync_initialized = 1 test returns an empty set on a first synchronization, so a
        ' fresh client is not sent deletions for rows it never received. Later sessions get the
        ' tombstones whose DeletionDate falls in the half-open anchor window.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [QuotationDetailDataId], [DeletionDate] FROM dbo.QuotationDetailData_Tombs"& _ 
            "tone WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_ancho"& _ 
            "r AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text

        ' sync_initialized
        Dim param32 As SqlParameter = New SqlParameter("@sync_initialized", SqlDbType.Bit)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param32)

        ' sync_last_received_anchor
        Dim param33 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param33)

        ' sync_new_received_anchor
        Dim param34 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalDeletesCommand.Parameters.Add(param34)

        ' ---------------------------------
        ' SelectIncrementalUpdatesCommand
        ' ---------------------------------
        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' Requires CreationDate to be at or before the last anchor, so a row created and then
        ' edited in the same window is reported only by the insert query. For example, with
        ' anchors 08:00 and 09:00, a row created at 07:00 and edited at 08:30 is returned here,
        ' but one created at 08:10 and edited at 08:30 is not.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [QuotationDetailDataId], [QuotationDetailFieldId], [QuotationId], [Data], "& _ 
            "[LastEditDate], [CreationDate], [DateData], [NumericData], [Notes], [DetailsStam"& _ 
            "p] FROM dbo.QuotationDetailData WHERE ([LastEditDate] > @sync_last_received_anch"& _ 
            "or AND [LastEditDate] <= @sync_new_received_anchor AND [CreationDate] <= @sync_l"& _ 
            "ast_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text

        ' sync_last_received_anchor
        Dim param35 As SqlParameter = New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalUpdatesCommand.Parameters.Add(param35)

        ' sync_new_received_anchor
        Dim param36 As SqlParameter = New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)

        Me.SelectIncrementalUpdatesCommand.Parameters.Add(param36)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()

        ' This string must match the table name the runtime uses for this table in the session, or
        ' it will not use this adapter's commands.
        Me.TableName = "QuotationDetailData"
    End Sub
End Class
