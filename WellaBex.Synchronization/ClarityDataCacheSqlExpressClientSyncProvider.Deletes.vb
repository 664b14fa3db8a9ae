' Applies row deletions received from the server to a local SQL Server client database inside the
' provider's transaction, and stores the per-table sync anchors. ApplyDeletes walks the deleted
' rows of one table in the received DataSet. It builds a single prepared DELETE, tagged with a
' change-tracking context, from the cached key columns, then calls ApplyDelete per row to bind key
' values and turn zero-row or failing deletes into SyncConflict objects. ResolveConflict picks an
' action from the configured resolver or the ApplyChangeFailed event, and ApplyDeletes uses it to
' retry, fail or move past the row. Anchors live in a replication table keyed by table name and
' replication id; other helpers read column schema and trace commands when verbose tracing is on.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.CompilerServices
Imports WellaBex.CoreLogic
Imports System.Resources
Imports System.Threading
Imports System.ComponentModel
Imports System.Globalization

Imports WellaBex.CommonData.MetaData.DomainDescriptors
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
    Inherits ClientSyncProvider
    Implements IClaritySyncProvider

#Region " SyncAdapter Trace-related "

    ''' <summary>
    ''' Strips one layer of square brackets or double quotes: "[Orders]" and "\"Orders\"" both give
    ''' "Orders", and "Orders" comes back unchanged. Only matching outer delimiters are removed, so
    ''' "[Orders" is returned as is.
    ''' </summary>
    Friend Shared Function UnformatDatabaseObjectName(ByVal dbObjName As String) As String
        If "["c = dbObjName.Chars(0) AndAlso "]"c = dbObjName.Chars(dbObjName.Length - 1) Then
            Return dbObjName.Substring(1, dbObjName.Length - 2)
        End If
        If """"c = dbObjName.Chars(0) AndAlso """"c = dbObjName.Chars(dbObjName.Length - 1) Then
            Return dbObjName.Substring(1, dbObjName.Length - 2)
        End If
        Return dbObjName
    End Function

    ''' <summary>
    ''' Using naming convention for generating parameter name - need to sync up with proc code.
    ''' </summary>
    Friend Shared Function ParameterNameOf(ByVal columnName As String) As String
        ' The prefix must match the parameter names the delete command is built with and the names
        ' ApplyDelete looks up. For example, column "OrderId" gives "@P_OrderId".
        Dim builder As New StringBuilder()
        builder.Append("@P_")
        builder.Append(columnName)
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Builds one SqlTableCollection per base table by running a schema query on the given command,
    ''' which it overwrites. Values are read by position, so index 0 to 8 must stay in the SELECT's
    ''' column order.
    ''' </summary>
    Friend Shared Function GetTablesColumns(ByVal cmdUtil As SqlCommand) As Dictionary(Of String, SqlTableCollection)
        'query to get columns for all tables
        'sync with other 2 queries to get columns
        cmdUtil.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH,  " & _
            "COLUMN_DEFAULT, NUMERIC_PRECISION, NUMERIC_SCALE, ORDINAL_POSITION, ci.IS_NULLABLE, Table_name " & _
            " FROM INFORMATION_SCHEMA.COLUMNS  ci inner join sys.columns c on ci.column_name=c.name and object_id(ci.table_name)=c.object_id " & _
            "WHERE COLUMN_NAME NOT LIKE '__sys%' and table_name in (select table_name from information_schema.tables where table_type='base table' and not table_name like '_sys%' ) and c.is_computed=0 " & _
            "ORDER BY table_name ASC, ORDINAL_POSITION ASC"

        ' Table names are matched without regard to case, so "Orders" and "ORDERS" share one
        ' collection.
        Dim tableColumnsHash As New Dictionary(Of String, SqlTableCollection)(StringComparer.InvariantCultureIgnoreCase)

        ' The ORDER BY on table name and ordinal means each table's columns are added in
        ' declaration order. The values array is reused for every row.
        Using dr As SqlDataReader = cmdUtil.ExecuteReader()
            Dim values(dr.FieldCount - 1) As Object ' pre-allocate
            While dr.Read()
                Dim tblCol As SqlTableCollection
                Dim infoSchemaColumn As New SqlInfoSchemaColumn
                dr.GetValues(values)
                infoSchemaColumn.ColumnName = CStr(values(0))
                ' The parameter name comes from the schema's column name, and PrepareDeleteCommand
                ' later uses it as the SQL parameter name.
                infoSchemaColumn.ParameterName = ClarityDataCacheSqlExpressClientSyncProvider.ParameterNameOf(infoSchemaColumn.ColumnName)
                'only allow fixed length char or varchar
                'char(8000), varchar(8000), varchar(max), nvarchar(4000), nvarchar(max), varbinary(max)
                If (Not (values(2) Is Nothing)) AndAlso (Not (DBNull.Value Is values(2))) Then
                    ' A NULL length, as for int or datetime, leaves MaxLength at its default. That
                    ' default is then taken as "no length" by the type-name logic below.
                    infoSchemaColumn.MaxLength = CInt(values(2))
                End If
                Dim sqlTypeName As String
                Dim createTypeName As String
                sqlTypeName = CStr(values(1))
                createTypeName = sqlTypeName
                ' CHARACTER_MAXIMUM_LENGTH is -1 for max types. Such an nvarchar, varchar or
                ' varbinary becomes e.g. "nvarchar(max)", while other types at -1 or over 8000 keep
                ' their bare name. A
                ' length of 50 gives e.g. "varchar(50)", and a column with no length read keeps
                ' the bare name, e.g. "int".
                If infoSchemaColumn.MaxLength < 0 OrElse infoSchemaColumn.MaxLength > 8000 Then
                    If sqlTypeName = "nvarchar" OrElse sqlTypeName = "varchar" OrElse sqlTypeName = "varbinary" Then
                        createTypeName = createTypeName + "(max)"
                    End If
                ElseIf infoSchemaColumn.MaxLength > 0 Then
                    createTypeName = createTypeName & "(" & infoSchemaColumn.MaxLength.ToString(CultureInfo.InvariantCulture) & ")"
                End If
                infoSchemaColumn.CreateType = createTypeName
                ' Numeric and decimal columns get precision and scale when both are known. For
                ' example, precision 18 and scale 2 turn "decimal" into "decimal(18,2)".
                If String.Equals(sqlTypeName, "numeric", StringComparison.CurrentCultureIgnoreCase) OrElse String.Equals(sqlTypeName, "decimal", StringComparison.CurrentCultureIgnoreCase) Then
                    If (Not IsDBNull(values(4))) AndAlso (Not IsDBNull(values(5))) Then
                        infoSchemaColumn.CreateType = String.Format(CultureInfo.InvariantCulture, "{0}({1},{2})", createTypeName, values(4), values(5))
                    End If
                End If
                ' SqlDbType has a Decimal member but no Numeric one, so the name is mapped before
                ' Enum.Parse. Enum.Parse ignores case here, and a type name with no matching
                ' member makes it throw.
                If String.Equals(sqlTypeName, "numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    sqlTypeName = "decimal"
                End If
                infoSchemaColumn.SqlDbType = CType([Enum].Parse(GetType(SqlDbType), sqlTypeName, True), SqlDbType)
                infoSchemaColumn.DefaultValueExpression = TryCast(values(3), String)
                If (Not (values(4) Is Nothing)) AndAlso (Not (DBNull.Value Is values(4))) Then
                    infoSchemaColumn.Precision = Convert.ToByte(values(4), CultureInfo.InvariantCulture)
                End If
                If (Not (values(5) Is Nothing)) AndAlso (Not (DBNull.Value Is values(5))) Then
                    infoSchemaColumn.Scale = Convert.ToByte(values(5), CultureInfo.InvariantCulture)
                End If
                If (Not (values(6) Is Nothing)) AndAlso (Not (DBNull.Value Is values(6))) Then
                    infoSchemaColumn.Ordinal = CInt(values(6))
                End If
                ' IS_NULLABLE is "NO" for NOT NULL columns, so only those are marked required.
                infoSchemaColumn.IsRequired = String.Equals(CStr(values(7)), "NO", StringComparison.OrdinalIgnoreCase)

                Dim tblName As String
                tblName = CStr(values(8))
                ' The first column seen for a table creates its collection. Later columns of the
                ' same table join that collection.
                If tableColumnsHash.ContainsKey(tblName) Then
                    tblCol = tableColumnsHash.Item(tblName)
                Else
                    tblCol = New SqlTableCollection
                    tblCol.TableName = tblName
                    tableColumnsHash.Item(tblName) = tblCol
                End If
                ' An ArgumentException from Add is rethrown with the table, column and parameter
                ' names so the clashing column can be identified.
                Try
                    tblCol.Add(infoSchemaColumn)
                Catch e As ArgumentException
                    Throw New Exception(String.Format("Duplicate column: {0}/{1}/{2}", tblName, infoSchemaColumn.ColumnName, infoSchemaColumn.ParameterName), e)
                End Try
            End While
        End Using
        Return tableColumnsHash
    End Function

#End Region

    ''' <summary>
    ''' Fills a template that declares a varbinary(128) variable named by varName and assigns it
    ''' SYNC_CONTEXT_SYNCAPPLYINTERNAL_CAST.
    ''' </summary>
    Private Shared Function FormatSyncContextVariable(ByVal varName As String) As String
        Const cmdText As String = _
            "declare {1} varbinary(128); set {1} = {0};"
        Return Format(cmdText, SYNC_CONTEXT_SYNCAPPLYINTERNAL_CAST, varName)
    End Function

#Region " Prepare DELETE Command "

    Private Shared Sub PrepareSyncContext(ByVal builder As StringBuilder)
        builder.Insert(0, FormatSyncContextVariable("@ctx_id") + _
            "WITH CHANGE_TRACKING_CONTEXT (@ctx_id)")
    End Sub

    ''' <summary>
    ''' Needs _rowKeyColumnsCache and _tableColumnsCache to be filled for tableName already, and
    ''' throws when there are no key columns. It stores the command in _sqlDeleteCommand, which
    ''' ApplyDelete reads and ApplyDeletes disposes.
    ''' </summary>
    Private Function PrepareDeleteCommand(ByVal tableName As String) As SqlCommand
        If _rowKeyColumnsCache.Length = 0 Then
            Throw New InvalidOperationException()
        End If
        _sqlDeleteCommand = CreateTransactionCommand()
        Dim colName As String
        Dim columnNamesToCheck As New StringBuilder

        Dim isFirst As Boolean = True
        Dim i, count As Integer

        Dim sqlColumnName As String = Nothing
        Dim rowKeyColumnInfoSchemaColumn As SqlInfoSchemaColumn
        Dim rowKeyColumnParameter As SqlParameter = Nothing

        PrepareSyncContext(columnNamesToCheck)
        columnNamesToCheck.Append(" DELETE FROM ").Append(FormatDatabaseObjectName(tableName)).Append(" WHERE ")

        count = _rowKeyColumnsCache.Length
        ' For key columns A and B the WHERE clause becomes "A = @P_A AND B = @P_B", each with a
        ' formatted column name. Every key column also gets a typed, sized parameter.
        For i = 0 To count - 1
            colName = _rowKeyColumnsCache(i)
            rowKeyColumnInfoSchemaColumn = Me._tableColumnsCache.GetValueByColumnName(colName)
            sqlColumnName = FormatDatabaseObjectName(rowKeyColumnInfoSchemaColumn.ColumnName)
            If Not isFirst Then
                columnNamesToCheck.Append(" AND ")
            Else
                isFirst = False
            End If
            columnNamesToCheck.Append(sqlColumnName).Append(" = ").Append(rowKeyColumnInfoSchemaColumn.ParameterName)
            ' The type and size come from the schema cache. Prepare needs a size on
            ' variable-length parameters, and here it is taken from CHARACTER_MAXIMUM_LENGTH.
            rowKeyColumnParameter = _sqlDeleteCommand.Parameters.Add(rowKeyColumnInfoSchemaColumn.ParameterName, rowKeyColumnInfoSchemaColumn.SqlDbType, rowKeyColumnInfoSchemaColumn.MaxLength)
        Next

        _sqlDeleteCommand.CommandText = columnNamesToCheck.ToString()
        ' Preparing once lets the same statement run for every deleted row of the table, with only
        ' the parameter values changing.
        _sqlDeleteCommand.Prepare()
        Return _sqlDeleteCommand
    End Function

#End Region

#Region " Table Anchors "
    ''' <summary>
    ''' Runs each SQL string that replSqlProvider returns for the table, in order, on one
    ''' transaction command. A failing statement throws and stops the rest.
    ''' </summary>
    Private Sub EnableOcsTracking(ByVal tableName As String)
        Using cmdUtil As SqlCommand = CreateTransactionCommand()
            For Each cmdstr As String In replSqlProvider.GetTableReplicationInitSql(tableName)
                cmdUtil.CommandText = cmdstr
                cmdUtil.ExecuteNonQuery()
            Next cmdstr
        End Using
    End Sub

    ''' <summary>
    ''' Sent anchors go to SentTrackingAnchor/DateUtcSent and received anchors go to
    ''' RecTrackingAnchor/DateUtcRec. Any other AnchorType throws.
    ''' </summary>
    Private Sub SetTableAnchorInternal(ByVal tableName As String, ByVal value As SyncAnchor, ByVal anchor As AnchorType)
        Dim txSnCol, dateCol As String
        Select Case anchor
            Case AnchorType.Sent
                txSnCol = "SentTrackingAnchor"
                dateCol = "DateUtcSent"
            Case AnchorType.Received
                txSnCol = "RecTrackingAnchor"
                dateCol = "DateUtcRec"
            Case Else
                Throw New NotImplementedException
        End Select

        Using cmd As SqlCommand = CreateTransactionCommand()
            'get REP ID
            Dim id As Guid = replSqlProvider.GetSysRepId(cmd)
            ' Upserts one row per table and replication id. The placeholders are filled by plain
            ' text replacement, while the values travel as parameters. The date column is set to
            ' the server's UTC time.
            cmd.CommandText = ("if exists(select * from %s where id=@id and TableName=@t) Update %s set %f%=@v,%d%=getutcdate() Where TableName=@t and id=@id " & _
        " else Insert into %s(%f%,%d%,TableName,ID) Values (@v,getutcdate(), @t, @id)").Replace("%f%", txSnCol).Replace("%d%", dateCol).Replace("%s", replSqlProvider.DbTableName)
            cmd.Parameters.AddWithValue("@t", tableName)
            cmd.Parameters.AddWithValue("@id", id)
            Dim dbparam As SqlParameter = cmd.CreateParameter()
            dbparam.DbType = DbType.Binary
            dbparam.ParameterName = "@v"
            dbparam.Value = DBNull.Value
            ' A missing, null or empty anchor is stored as SQL NULL, which GetTableAnchorInternal
            ' reads back as an empty SyncAnchor.
            If value IsNot Nothing AndAlso (Not value.IsNull()) AndAlso (Not value.Anchor Is Nothing) Then
                dbparam.Value = value.Anchor
            End If
            SyncTracer.Info("----- {0}: Set anchor {1} = {2} -----", tableName, anchor, ResolveTxSn(dbparam.Value))
            cmd.Parameters.Add(dbparam)
            cmd.ExecuteNonQuery()
        End Using
    End Sub
    Private Shared Function GetRepID(ByVal cmd As DbCommand) As Guid
        cmd.CommandText = "Select top 1 ID From "
        Dim id As Guid
        Return id
    End Function
    ''' <summary>
    ''' Reads the anchor column that SetTableAnchorInternal writes for the same table and
    ''' replication id.
    ''' </summary>
    Private Function GetTableAnchorInternal(ByVal tableName As String, ByVal anchor As AnchorType) As SyncAnchor
        Dim txSnCol As String
        Select Case anchor
            Case AnchorType.Sent
                txSnCol = "SentTrackingAnchor"
            Case AnchorType.Received
                txSnCol = "RecTrackingAnchor"
            Case Else
                Throw New NotImplementedException
        End Select

        Using cmd As SqlCommand = CreateTransactionCommand()
            'get REP ID
            Dim id As Guid = replSqlProvider.GetSysRepId(cmd)

            cmd.CommandText = "Select %f from %t Where TableName=@t and id=@id".Replace("%f", txSnCol).Replace("%t", replSqlProvider.DbTableName)
            cmd.Parameters.AddWithValue("@t", tableName)
            cmd.Parameters.AddWithValue("@id", id)
            ' A NULL column, or a SqlBinary that is null, gives an empty SyncAnchor. Otherwise the
            ' stored bytes become the anchor.
            Dim txSn As Object = cmd.ExecuteScalar()
            SyncTracer.Info("----- {0}: Get anchor {1} = {2} -----", tableName, anchor, ResolveTxSn(txSn))
            If Not IsDBNull(txSn) Then
                If TypeOf txSn Is SqlBinary Then
                    Dim sqlBinaryTxSn As SqlBinary
                    sqlBinaryTxSn = CType(txSn, SqlBinary)
                    If sqlBinaryTxSn.IsNull Then
                        Return New SyncAnchor
                    Else
                        Return New SyncAnchor(sqlBinaryTxSn.Value)
                    End If
                Else
                    Return New SyncAnchor(CType(txSn, Byte()))
                End If
            End If
        End Using
        Return New SyncAnchor()
    End Function

#End Region

#Region " ApplyDelete "

    ''' <summary>
    ''' Throws ArgumentNullException named after the argument, so callers fail before touching the
    ''' command.
    ''' </summary>
    Private Shared Sub CheckArgumentNull(ByVal t As Object, ByVal argName As String)
        If t Is Nothing Then
            Throw New ArgumentNullException(argName)
        End If
    End Sub

    ''' <summary>
    ''' Needs PrepareDeleteCommand to have run and the row's original values to be readable, which
    ''' ApplyDeletes ensures with RejectChanges. It returns Nothing when the delete is taken as
    ''' applied. Otherwise it returns a conflict, and on a SqlException it also hands the exception
    ''' back through err.
    ''' </summary>
    Private Function ApplyDelete(ByVal tableMetadata As SyncTableMetadata, _
                        ByVal lastSentAnchorValue As ULong, _
                        ByVal dataRow As DataRow, _
                        ByRef err As SqlException) _
                            As SyncConflict

        CheckArgumentNull(tableMetadata, "tableMetadata")
        CheckArgumentNull(dataRow, "dataRow")

        Dim conflict As SyncConflict = Nothing

        Dim cmd As SqlCommand = _sqlDeleteCommand
        err = Nothing

        Dim i, count As Integer

        count = _rowKeyColumnsCache.Length
        ' Each key column is looked up in the row's table by name. A missing column throws, and a
        ' column with no matching parameter is left unbound.
        For i = 0 To count - 1
            Dim dataColumn As DataColumn = dataRow.Table.Columns(_rowKeyColumnsCache(i))

            If dataColumn Is Nothing Then
                Throw New InvalidOperationException()
            End If
            Dim paramName As String = ParameterNameOf(dataColumn.ColumnName)

            If cmd.Parameters.Contains(paramName) Then
                Dim param As SqlParameter = cmd.Parameters(paramName)
                ' GetMappedValue turns out-of-range dates into NULL before binding.
                param.Value = Me.GetMappedValue(param.SqlDbType, dataRow(dataColumn))
            End If
        Next

        Try
            TraceCommandAndParameters(cmd)

            Dim rowCount As Integer = cmd.ExecuteNonQuery()

            ' Any affected row count other than zero counts as success, and so does -1, which is
            ' reported when row counts are suppressed.
            If (-1 = rowCount) OrElse (0 <> rowCount) Then
                Return conflict
            End If

            ' Zero rows deleted means the row was not found by key. ProcessConflict then fills the
            ' conflict. If it finds no client row, the delete is treated as done and Nothing is
            ' returned; otherwise it is a ClientUpdateServerDelete conflict.
            conflict = ProcessConflict(tableMetadata, dataRow)
            conflict.SyncStage = SyncStage.ApplyingDeletes
            If (conflict.ClientChange Is Nothing) OrElse (0 = conflict.ClientChange.Rows.Count) Then
                Return Nothing
            End If
            conflict.ConflictType = ConflictType.ClientUpdateServerDelete
        Catch ex As SqlException
            ' A SQL error becomes an ErrorsOccurred conflict carrying the message. err lets
            ' ApplyDeletes decide on its automatic retries.
            conflict = ProcessConflict(tableMetadata, dataRow)
            conflict.SyncStage = SyncStage.ApplyingDeletes
            conflict.ConflictType = ConflictType.ErrorsOccurred
            conflict.ErrorMessage = ex.Message
            err = ex
        End Try

        Return conflict
    End Function

    ''' <summary>
    ''' Processes only rows in the Deleted state, counting each as applied or failed in
    ''' tableProgress and in the trace totals. A table missing from the DataSet is skipped and only
    ''' the zero totals are traced.
    ''' </summary>
    Private Sub ApplyDeletes(ByVal tableMetadata As SyncTableMetadata, _
                             ByVal tableProgress As SyncTableProgress, _
                             ByVal groupMetadata As SyncGroupMetadata, _
                             ByVal dataSet As DataSet, _
                             ByVal syncSession As SyncSession)
        Dim applied As Integer = 0
        Dim failed As Integer = 0
        Dim i As Integer
        Dim table As DataTable
        Dim row As DataRow
        Dim err As SqlException

        Dim sentSyncAnchor As SyncAnchor = Nothing
        Dim sentSyncAnchorValue As ULong = 0
        If dataSet.Tables.Contains(tableMetadata.TableName) Then
            table = dataSet.Tables(tableMetadata.TableName)

            For i = 0 To table.Rows.Count - 1
                err = Nothing

                row = table.Rows(i)

                'if it's not a deleted row, move on to the next 
                If DataRowState.Deleted <> row.RowState Then
                    Continue For
                End If

                ' The delete command and the sent anchor are set up lazily on the first deleted
                ' row. They are then reused for the rest of the table.
                If (_sqlDeleteCommand Is Nothing) Then
                    PrepareDeleteCommand(tableMetadata.TableName)
                End If
                If (sentSyncAnchor Is Nothing) Then
                    sentSyncAnchor = GetTableAnchorInternal(tableMetadata.TableName, AnchorType.Sent)
                End If
                If Not (sentSyncAnchor Is Nothing) AndAlso Not (sentSyncAnchor.IsNull()) Then
                    ' The anchor's first 8 bytes are read as an unsigned 64-bit value, so a
                    ' non-empty anchor needs at least 8 bytes.
                    sentSyncAnchorValue = BitConverter.ToUInt64(sentSyncAnchor.Anchor, 0)
                End If

                Try
                    ' Deleted rows do not expose their values, so the deletion is undone to read
                    ' the key values. It is redone by row.Delete() at the end of the loop. A row
                    ' whose change cannot be rejected is skipped and not counted.
                    row.RejectChanges()
                Catch
                    Continue For
                End Try
                Dim retry As Integer = 0
#Region "Retry Delete"
                Dim addedOrModifiedConflicts As SyncConflict
                While (True)
                    addedOrModifiedConflicts = Me.ApplyDelete(tableMetadata, sentSyncAnchorValue, row, err)

                    If addedOrModifiedConflicts Is Nothing Then
                        Exit While
                    End If

                    Dim resolution As Nullable(Of ApplyAction) = Me.ResolveConflict(addedOrModifiedConflicts, tableMetadata, syncSession, err)
                    ' When ResolveConflict gives no action after a SQL error, the row is retried
                    ' at once, then again after 500 ms. A third failure is logged and the row is
                    ' left as failed. So at most three attempts are made on this path.
                    If Not resolution.HasValue AndAlso err IsNot Nothing Then
                        Select Case retry
                            Case 0
                                resolution = ApplyAction.RetryApplyingRow
                                GoTo OnceMore
                            Case 1
                                System.Threading.Thread.Sleep(500)
                                resolution = ApplyAction.RetryApplyingRow
                                GoTo OnceMore
                        End Select
                        GCF.LogService.Log("Unable to delete {1}, id {0}, continuing", row.Item(0), tableMetadata.TableName)
                        'Else Treat as default
                        resolution = ApplyAction.Continue
                    End If
OnceMore:
                    ' A resolution with no value is read as the enum's default. RetryApplyingRow
                    ' repeats the delete. RetryWithForceWrite repeats it too, except for unknown,
                    ' error or client-update/server-delete conflicts, where the loop ends. Any other
                    ' action ends the loop and the row counts as failed.
                    Select Case resolution.GetValueOrDefault()
                        Case ApplyAction.RetryApplyingRow
                        Case ApplyAction.RetryWithForceWrite : If (addedOrModifiedConflicts.ConflictType = ConflictType.Unknown OrElse _
                            ConflictType.ErrorsOccurred = addedOrModifiedConflicts.ConflictType OrElse _
                            ConflictType.ClientUpdateServerDelete = addedOrModifiedConflicts.ConflictType) Then Exit While
                        Case Else : Exit While
                    End Select
                    retry += 1
                End While
#End Region

                ' Nothing after the loop means the delete succeeded or was taken as done. Any
                ' remaining conflict is recorded as a failed change.
                If addedOrModifiedConflicts Is Nothing Then
                    tableProgress.ChangesApplied += 1
                    applied += 1
                Else
                    tableProgress.Conflicts.Add(addedOrModifiedConflicts)
                    tableProgress.ChangesFailed += 1
                    failed += 1
                End If

                ' RowIndex and DataTable are set only for the event and cleared afterwards, so a
                ' later progress report does not point at this row.
                If AnyEventSubscribers(EventSyncProgress) Then
                    tableProgress.RowIndex = i
                    tableProgress.DataTable = row.Table
                    Dim progressArgs As SyncProgressEventArgs = CreateSyncProgressEventArgs(tableMetadata, tableProgress, groupMetadata, SyncStage.ApplyingDeletes)
                    OnSyncProgress(progressArgs)
                    tableProgress.RowIndex = 0
                    tableProgress.DataTable = Nothing
                End If

                row.Delete()
            Next

            ' The command was prepared for this table's key columns, so it is disposed and
            ' cleared. That makes the next table build its own.
            If (Not (_sqlDeleteCommand Is Nothing)) Then
                _sqlDeleteCommand.Dispose()
                _sqlDeleteCommand = Nothing
            End If
        End If
        SyncTracer.Info(2, "Deletes Applied: {0}", applied)
        If failed > 0 Then
            SyncTracer.Info(2, "Deletes  Failed: {0}", failed)
        End If
    End Sub

    ''' <summary>
    ''' Raises SyncProgress through the handler stored in the events list. Nothing happens when no
    ''' handler is attached.
    ''' </summary>
    Protected Overridable Sub OnSyncProgress(ByVal value As SyncProgressEventArgs)
        Dim handler As EventHandler(Of SyncProgressEventArgs) = CType([events](EventSyncProgress), EventHandler(Of SyncProgressEventArgs))
        If Not (handler Is Nothing) Then
            handler(Me, value)
        End If
    End Sub

    ''' <summary>
    ''' Progress arguments include the group-wide progress held in _syncContext.
    ''' </summary>
    Friend Overridable Function CreateSyncProgressEventArgs(ByVal tableMetadata As SyncTableMetadata, ByVal tableProgress As SyncTableProgress, ByVal groupMetadata As SyncGroupMetadata, ByVal syncStage As SyncStage) As SyncProgressEventArgs
        Return New SyncProgressEventArgs(tableMetadata, tableProgress, groupMetadata, _syncContext.GroupProgress, syncStage)
    End Function

#End Region

#Region " Conflict Resolution "

    Public ReadOnly Property ConflictResolver() As SyncConflictResolver
        Get
            Return _conflictResolver
        End Get
    End Property

    ''' <summary>
    ''' Logs any SQL error, then maps the conflict type to the resolver's setting. Other types, such
    ''' as errors, become FireEvent only when StoreErrorAction is FireEvent, and otherwise
    ''' ClientWins.
    ''' </summary>
    Private Function ResolveConflict(ByVal syncConflict As SyncConflict, ByVal tableMetadata As SyncTableMetadata, ByVal syncSession As SyncSession, ByVal err As Exception) As Nullable(Of ApplyAction)
        If err IsNot Nothing Then
            GCF.LogService.Log(err, syncConflict.ErrorMessage)
        End If

        Dim resolutionAction As ResolveAction = ResolveAction.ClientWins
        Select Case syncConflict.ConflictType
            Case ConflictType.ClientDeleteServerUpdate : resolutionAction = _conflictResolver.ClientDeleteServerUpdateAction
            Case ConflictType.ClientInsertServerInsert : resolutionAction = _conflictResolver.ClientInsertServerInsertAction
            Case ConflictType.ClientUpdateServerDelete : resolutionAction = _conflictResolver.ClientUpdateServerDeleteAction
            Case ConflictType.ClientUpdateServerUpdate : resolutionAction = _conflictResolver.ClientUpdateServerUpdateAction
            Case Else : resolutionAction = If((_conflictResolver.StoreErrorAction = ResolveAction.FireEvent), _
                    ResolveAction.FireEvent, ResolveAction.ClientWins)
        End Select

        ' FireEvent returns the action chosen by an ApplyChangeFailed handler. With no subscribers
        ' it falls through to no value, like ClientWins. ServerWins asks for a forced retry, which
        ' ApplyDeletes still ends for error and ClientUpdateServerDelete conflicts.
        Select Case resolutionAction
            Case ResolveAction.FireEvent
                If AnyEventSubscribers(EventApplyChangeFailed) Then
                    Dim args As ApplyChangeFailedEventArgs
                    args = CreateApplyChangesFailedEventArgs(tableMetadata, syncConflict, err, syncSession)
                    OnApplyChangeFailed(args)
                    Return args.Action
                End If
            Case ResolveAction.ClientWins
            Case ResolveAction.ServerWins
                Return ApplyAction.RetryWithForceWrite
        End Select

        Dim nullable As Nullable(Of ApplyAction)
        Return nullable
    End Function

    ''' <summary>
    ''' Handlers receive the provider's current sync context, connection and transaction along with
    ''' the conflict and error.
    ''' </summary>
    Friend Overridable Function CreateApplyChangesFailedEventArgs(ByVal tableMetadata As SyncTableMetadata, ByVal syncConflict As SyncConflict, ByVal err As Exception, ByVal syncSession As SyncSession) As ApplyChangeFailedEventArgs
        Return New ApplyChangeFailedEventArgs(tableMetadata, syncConflict, err, syncSession, _syncContext, _sqlConnection, _sqlTransaction)
    End Function

    ''' <summary>
    ''' Raises ApplyChangeFailed through the handler stored in the events list. A handler can set
    ''' Action on the arguments, and ResolveConflict returns it.
    ''' </summary>
    Protected Overridable Sub OnApplyChangeFailed(ByVal value As ApplyChangeFailedEventArgs)
        Dim handler As EventHandler(Of ApplyChangeFailedEventArgs) = CType(events(EventApplyChangeFailed), EventHandler(Of ApplyChangeFailedEventArgs))
        If Not (handler Is Nothing) Then
            handler(Me, value)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Dates are sent only when their year is within 100 years of the current year. For example, a
    ''' DateTime in year 1 becomes NULL. A non-Date value for a date-typed parameter is also sent as
    ''' NULL.
    ''' </summary>
    Private Function GetMappedValue(ByVal dataType As System.Data.SqlDbType, ByVal v As Object) As Object
        'checking for objects that will fail at SQL Server due to date ranges
        If v Is Nothing Then
            Return DBNull.Value
        End If
        Select Case (dataType)
            Case SqlDbType.DateTime, SqlDbType.DateTime2, SqlDbType.SmallDateTime
                If TypeOf (v) Is DateTime Then
                    Dim dt As Date = CType(v, Date)
                    If Math.Abs(Date.Today.Year - dt.Year) <= 100 Then
                        Return dt
                    End If
                End If
                Return DBNull.Value
        End Select
        Return v
    End Function

#Region " SyncAdapter Trace-related "

    ''' <summary>
    ''' Writes one parameter line only when verbose tracing is on and the parameter is Input or
    ''' InputOutput. Output-only parameters are noted and skipped.
    ''' </summary>
    Friend Shared Sub TraceCommandParameter(ByVal parameter As System.Data.Common.DbParameter)
        If Not SyncTracer.IsVerboseEnabled() Then Exit Sub
        If parameter.Direction <> ParameterDirection.Input AndAlso parameter.Direction <> ParameterDirection.InputOutput Then
            SyncTracer.Verbose(1, "Parameter: {0} Value: Skipped since Not Input/InputOutput", parameter.ParameterName)
            Exit Sub
        End If
        Dim paramValue As String = Nothing
        Dim leftOver As String = ""
        Dim paramSize As Integer = parameter.Size
        If TypeOf (parameter.Value) Is System.DBNull Then
            paramValue = "NULL"
        Else
            ' A byte array is shown as hex pairs from BitConverter.ToString, and its length
            ' becomes the reported size. An empty array is shown as a placeholder.
            If TypeOf (parameter.Value) Is Byte() Then
                Dim paramBytes As Byte() = CType(parameter.Value, Byte())
                paramSize = paramBytes.Length
                If paramBytes.Length = 0 Then
                    paramValue = "<zero length value>"
                Else
                    paramValue = BitConverter.ToString(paramBytes)
                End If
            Else
                paramValue = parameter.Value.ToString()
                ' For other values an Int32 Length property, such as a string's, gives the size.
                ' For example, "hello" reports "Len: 5".
                Dim props As PropertyInfo = parameter.Value.GetType().GetProperty("Length")
                'make sure we are not picking up an income of Length property of type other than System.Int32
                If props IsNot Nothing AndAlso props.PropertyType.ToString().Equals("System.Int32") Then
                    paramSize = CInt(props.GetValue(parameter.Value, Nothing))
                End If
            End If
        End If
        Dim paramVal As String = Nothing
        ' Values longer than 50 characters are cut to 50 and marked with "...". A size of zero or
        ' less is left out of the line.
        If paramValue.Length > 50 Then
            paramVal = paramValue.Substring(0, 50)
            leftOver = "..."
        Else
            paramVal = paramValue
        End If
        Dim dataSize As String = CStr(IIf((paramSize > 0), String.Format("Len: {0} ", paramSize), ""))
        SyncTracer.Verbose(1, "Parameter: {0} {1}Value: {2}{3}", parameter.ParameterName, dataSize, paramVal, leftOver)
    End Sub

    ''' <summary>
    ''' Traces the command text, then each parameter, then a blank line, and only when verbose
    ''' tracing is enabled.
    ''' </summary>
    Private Shared Sub TraceCommandAndParameters(ByVal cmd As SqlCommand)
        If SyncTracer.IsVerboseEnabled() Then
            SyncTracer.Verbose("Using Command: {0}", cmd.CommandText)
            For Each p As SqlParameter In cmd.Parameters
                TraceCommandParameter(p)
            Next
            SyncTracer.Verbose("")
        End If
    End Sub


#End Region

#Region " Events "
#End Region

#Region " Sync with other partial class "

    Public Property FillClientTableOnConflict() As Boolean
        Get
            Return _FillClientTableOnConflict
        End Get
        Set(ByVal value As Boolean)
            _FillClientTableOnConflict = value
        End Set
    End Property

#End Region

End Class
