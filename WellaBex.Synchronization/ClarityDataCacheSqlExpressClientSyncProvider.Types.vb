' Builds the client-side view of server deletes and supports applying rows into a local SQL Server
' database that uses change tracking. EnumerateDeletes reads each table's deletes from CHANGETABLE
' since that table's sent anchor and turns them into deleted DataRows. MergeResult then merges
' those rows into the same-named table of _syncContext.DataSet, matching rows by the key columns
' in _rowKeyColumnsCache. The anchor accessors wrap each read or write in
' BeginTransaction/EndTransaction. InputDataInspector cleans rows against schema rules before they
' are written, and BulkHelper bulk copies rows over its own connection and then records the
' current change tracking version in _sysBatchTracking.
Imports System.Globalization
Imports System.Text
Imports System.Data.SqlClient
Imports WellaBex.CommonData.MetaData.SqlDb
Imports System.Runtime.InteropServices
Imports Microsoft.Synchronization.Data

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
    Inherits Microsoft.Synchronization.Data.ClientSyncProvider
    Implements IClaritySyncProvider

#Region " --- Fields ---"

#End Region

#Region " --- Methods ---"

    ''' <summary>
    ''' Merges dataTable into _syncContext.DataSet under tableName, with key columns taken from
    ''' _rowKeyColumnsCache. If no table of that name exists yet, a copy of the whole table is
    ''' added. Otherwise each source row is looked up by its key values. A match is replaced or left
    ''' alone according to handleConflictMode, and a row with no match is imported.
    ''' </summary>
    Private Sub MergeResult(ByVal dataTable As DataTable, ByVal tableName As String, ByVal handleConflictMode As HandleConflict)

        RemoveSystemObjects(dataTable)

        'Merge the result into the target table in dataset.
        'Note: the following code will drop any new columns from the source 
        'as the basic assumption is that both source and destination have exactly
        'the same schema. If this is not valid in your case, you must add code to 
        'check the schema and make both table in sync regarding their schema.

        If _syncContext.DataSet.Tables.Contains(tableName) Then
            Dim target As DataTable = _syncContext.DataSet.Tables(tableName)
            ' DataRowCollection.Find throws when the table has no primary key, so one is built
            ' here from the cached key columns before any lookup.
            If target.PrimaryKey.Length = 0 Then
                'in case the schema from server does not have a primary key; the schema columns sent to the provider are all key columns, hence all columns
                'that came back from the query are also key columns.
                target.PrimaryKey = target.Columns.Cast(Of DataColumn).Where(Function(c) _rowKeyColumnsCache.Contains(c.ColumnName)).ToArray()
            End If

            ' Find takes key values in the target's primary key order, but this array follows the
            ' source table's column order. The two only line up when both tables list their key
            ' columns in the same order, which holds when the schemas match.
            Dim pkColumns As DataColumn() = dataTable.Columns.Cast(Of DataColumn).Where(Function(c) _rowKeyColumnsCache.Contains(c.ColumnName)).ToArray()

            For Each row As DataRow In dataTable.Rows
                ' A row marked Deleted exposes only its Original version, and reading Current
                ' would throw. Deleted rows are therefore matched by their original key values.
                Dim rowVersion As DataRowVersion = If(row.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current)
                Dim foundRow As DataRow = target.Rows.Find(pkColumns.Select(Function(c) row(c, rowVersion)).ToArray())
                If foundRow IsNot Nothing Then
                    'already exist in table 
                    Select Case handleConflictMode
                        Case HandleConflict.UseNewRow
                            ' ImportRow keeps the row state, so a deleted source row arrives as a
                            ' Deleted row. For example, a cached row with key 7 is replaced by a
                            ' copy of the deleted row with key 7, and the delete is carried into
                            ' the dataset.
                            target.Rows.Remove(foundRow)
                            target.ImportRow(row)
                        ' Only the two HandleConflict values are handled, and under
                        ' KeepExistingRow the target is left unchanged.
                        Case HandleConflict.KeepExistingRow
                            'don't add, whatever found there stay
                    End Select
                Else
                    'not found
                    target.ImportRow(row)
                End If
            Next
        Else
            'no cache; no table created yet, this is a simpler case
            Dim copy As DataTable = dataTable.Copy()
            ' Copy keeps the schema and row states. It is renamed because the source table's own
            ' name may differ, and the table built in EnumerateDeletes has none.
            copy.TableName = tableName
            _syncContext.DataSet.Tables.Add(copy)
        End If
    End Sub

    ''' <summary>
    ''' For each table in the group, queries change tracking for delete operations newer than the
    ''' table's sent anchor and merges them as deleted rows with UseNewRow. It then reports the
    ''' count to the table's progress entry and raises SyncProgress if anyone listens. Per-table
    ''' state (current table info, _sqlSelectCommand) is reset before the work and again in Finally,
    ''' so a failure on one table does not leak a command into the next.
    ''' </summary>
    Private Sub EnumerateDeletes(ByVal groupMetadata As SyncGroupMetadata)
        Dim tableProgress As SyncTableProgress = Nothing
        For Each tableMetadata As SyncTableMetadata In groupMetadata.TablesMetadata
            Dim changesCount As Integer = 0
            Try
                tableProgress = Nothing
                SetCurrentTableInfo(Nothing)
                ' Cleared before PrepareSelectCommand so that, if preparation fails, the Finally
                ' block only disposes a command made for this table.
                _sqlSelectCommand = Nothing
                SyncTracer.Info("")
                SyncTracer.Info(1, "----- Enumerating Deletes for Table {0} -----", tableMetadata.TableName)
                SetCurrentTableInfo(tableMetadata.TableName)
                PrepareSelectCommand(tableMetadata.TableName)
                tableProgress = _syncContext.GroupProgress.FindTableProgress(tableMetadata.TableName)
                Using changesTable As New DataTable()
                    Using cmd As SqlCommand = CreateTransactionCommand()
                        ' Joins the key columns with commas, e.g. keys Id and Version give the
                        ' select list "Id,Version". The query runs after PrepareSelectCommand for
                        ' the current table.
                        Dim keyList As New StringBuilder()
                        For Each keyColumn As String In _rowKeyColumnsCache
                            If keyList.Length > 0 Then
                                keyList.Append(",")
                            End If
                            keyList.Append(keyColumn)
                        Next
                        ' The placeholders are used out of order: {2} is the table passed to
                        ' CHANGES, {1} the anchor parameter name and {3} an extra filter appended
                        ' with And.
                        cmd.CommandText = String.Format(CultureInfo.InvariantCulture, "Select {0} from changetable(CHANGES {2},{1}) c where SYS_CHANGE_OPERATION='D' And {3}", keyList.ToString(), paramSysAnchor, tableMetadata.TableName, ExcludeSyncContextSql)
                        ' The sent anchor is converted to a 64-bit number because CHANGETABLE
                        ' takes a change tracking version.
                        cmd.Parameters.AddWithValue(paramSysAnchor, ToInt64(GetTableSentAnchor(tableMetadata.TableName).Anchor))
                        TraceCommandAndParameters(cmd)
                        Using adapter As New SqlDataAdapter(cmd)
                            ' changesTable starts with no columns, so Fill must create them from
                            ' the result set.
                            adapter.MissingSchemaAction = MissingSchemaAction.Add
                            adapter.Fill(changesTable)
                        End Using
                    End Using

                    If changesTable.Rows.Count > 0 Then
                        For Each deletedRow As DataRow In changesTable.Rows
                            ' AcceptChanges makes the row Unchanged first, so Delete marks it
                            ' Deleted rather than removing it. That keeps the row in the
                            ' collection, which also keeps this For Each valid while rows are
                            ' deleted.
                            deletedRow.AcceptChanges()
                            deletedRow.Delete()
                        Next
                        ' UseNewRow makes any cached row with the same key be replaced by its
                        ' deleted copy.
                        MergeResult(changesTable, tableMetadata.TableName, HandleConflict.UseNewRow)
                        If SyncTracer.IsVerboseEnabled() Then
                            For Each deletedRow As DataRow In changesTable.Rows
                                Dim pkInfo As String = ""
                                For i As Integer = 0 To _rowKeyColumnsCache.Length - 1
                                    ' Rows are Deleted here, so key values come from the Original
                                    ' version; a key Id of 5 logs "Id = 5 ".
                                    pkInfo = String.Concat(pkInfo, _rowKeyColumnsCache(i), " = ", deletedRow(_rowKeyColumnsCache(i), DataRowVersion.Original), " ")
                                Next
                                SyncTracer.Verbose(2, "Delete for row with PK: {0}", pkInfo)
                            Next
                        End If
                    End If

                    ' Rows.Count includes rows marked Deleted, so this equals the number of rows
                    ' the query returned.
                    changesCount = changesTable.Rows.Count
                    tableProgress.Deletes = changesCount
                    If AnyEventSubscribers(EventSyncProgress) Then
                        ' The table is attached only while handlers run and detached afterwards,
                        ' because the Using block disposes it once this table is done.
                        tableProgress.DataTable = changesTable
                        Dim progressArgs As SyncProgressEventArgs = CreateSyncProgressEventArgs(tableMetadata, tableProgress, groupMetadata, Microsoft.Synchronization.SyncStage.GettingDeletes)
                        OnSyncProgress(progressArgs)
                        tableProgress.DataTable = Nothing
                    End If
                End Using
            Catch ex As SqlException
                ' Only SqlException is wrapped with the table name; other exceptions propagate as
                ' they are, and Finally runs in both cases.
                Throw New NotifyUserException(tableMetadata.TableName, ex)
            Finally
                tableProgress = Nothing
                SetCurrentTableInfo(Nothing)
                If _sqlSelectCommand IsNot Nothing Then
                    _sqlSelectCommand.Dispose()
                    _sqlSelectCommand = Nothing
                End If
                ' changesCount stays 0 when the failure happens before the count is taken.
                SyncTracer.Info(2, "Changes Enumerated: {0}", changesCount)
                SyncTracer.Info(1, "--- End Enumerating Deletes for Table {0} ---", tableMetadata.TableName)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Event args carry the provider's current context, connection and transaction, so a handler
    ''' sees the same connection and transaction the provider is using.
    ''' </summary>
    Friend Overridable Function CreateSelectingChangesEventArgs(ByVal groupMetadata As SyncGroupMetadata, ByVal syncSession As SyncSession) As SelectingChangesEventArgs
        Return New SelectingChangesEventArgs(groupMetadata, syncSession, _syncContext, _sqlConnection, _sqlTransaction)
    End Function

    Friend Overridable Function CreateChangesSelectedEventArgs(ByVal groupMetadata As SyncGroupMetadata, ByVal syncSession As SyncSession) As ChangesSelectedEventArgs
        Return New ChangesSelectedEventArgs(groupMetadata, syncSession, _syncContext, _sqlConnection, _sqlTransaction)
    End Function

    ''' <summary>
    ''' The handler is taken from the events list by its key, and nothing happens when no one has
    ''' subscribed.
    ''' </summary>
    Protected Overridable Sub OnChangesSelected(ByVal value As ChangesSelectedEventArgs)
        Dim handler As EventHandler(Of ChangesSelectedEventArgs) = DirectCast(events(EventChangesSelected), EventHandler(Of ChangesSelectedEventArgs))
        If handler IsNot Nothing Then
            handler.Invoke(Me, value)
        End If
    End Sub

    Protected Overridable Sub OnSelectingChanges(ByVal value As SelectingChangesEventArgs)
        Dim handler As EventHandler(Of SelectingChangesEventArgs) = DirectCast(events(EventSelectingChanges), EventHandler(Of SelectingChangesEventArgs))
        If handler IsNot Nothing Then
            handler.Invoke(Me, value)
        End If
    End Sub

    ''' <summary>
    ''' EndTransaction(True, ...) sits in Finally, so it runs even when the read throws. The setters
    ''' below instead pass False on failure.
    ''' </summary>
    Public Overrides Function GetTableReceivedAnchor(ByVal tableName As String) As SyncAnchor
        Dim anchor As SyncAnchor = Nothing
        Try
            BeginTransaction(Nothing)
            anchor = GetTableAnchorInternal(tableName, AnchorType.Received)
        Finally
            EndTransaction(True, Nothing)
        End Try
        Return anchor
    End Function

    Public Overrides Function GetTableSentAnchor(ByVal tableName As String) As SyncAnchor
        Dim anchor As SyncAnchor = Nothing
        Try
            BeginTransaction(Nothing)
            anchor = GetTableAnchorInternal(tableName, AnchorType.Sent)
        Finally
            EndTransaction(True, Nothing)
        End Try
        Return anchor
    End Function

    ''' <summary>
    ''' Ends the transaction with True only after a successful write. On any exception it ends with
    ''' False and rethrows with Throw, which keeps the original stack trace.
    ''' </summary>
    Public Overrides Sub SetTableReceivedAnchor(ByVal tableName As String, ByVal anchor As SyncAnchor)
        Try
            BeginTransaction(Nothing)
            SetTableAnchorInternal(tableName, anchor, AnchorType.Received)
            EndTransaction(True, Nothing)
        Catch ex As Exception
            EndTransaction(False, Nothing)
            Throw
        End Try
    End Sub

    Public Overrides Sub SetTableSentAnchor(ByVal tableName As String, ByVal anchor As SyncAnchor)
        Try
            BeginTransaction(Nothing)
            SetTableAnchorInternal(tableName, anchor, AnchorType.Sent)
            EndTransaction(True, Nothing)
        Catch ex As Exception
            EndTransaction(False, Nothing)
            Throw
        End Try
    End Sub

    Public Property FirstSync As Boolean Implements IClaritySyncProvider.FirstSync
        Get
            Return _FirstSync
        End Get
        Set(ByVal value As Boolean)
            _FirstSync = value
        End Set
    End Property

#End Region

#Region "--- Class StatisticsPhaseInfo ---"

    ''' <summary>
    ''' Times one statistics phase and counts its records. Started is set in the constructor, not in
    ''' Start, so the measured duration runs from construction until the IDisposable returned by
    ''' Start is disposed.
    ''' </summary>
    Private Class StatisticsPhaseInfo
        Public Started As DateTime
        Public Ended As DateTime
        Public Duration As TimeSpan
        Public RecordCount As Integer
        Public Stage As StatisticsPhase

        Public Sub New(ByVal stage As StatisticsPhase)
            Started = DateTime.Now
            Ended = DateTime.Now
            Me.Stage = stage
        End Sub

        Public Function GetTimeInfo() As String
            ' Formats minutes and seconds without padding, and the stage by its enum name.
            ' Example: a Duration of 125.4 seconds with 1234 records under ApplyChanges gives
            ' "ApplyChanges phase: 2:5, 1,234 records" in a culture that groups digits with
            ' commas.
            Return String.Format("{3} phase: {0:0}:{1:0}, {2:#,##0} records", Math.Floor(Duration.TotalMinutes), Duration.Seconds, RecordCount, Stage)
        End Function

        Public Function Start() As IDisposable
            ' Disposing the returned object calls DoEnd, which sets Ended and Duration.
            Return GCF.ControlFlow.AsDisposable(Sub() DoEnd())
        End Function

        Private Sub DoEnd()
            Ended = DateTime.Now
            Duration = Ended.Subtract(Started)
        End Sub

        ''' <summary>
        ''' Sums Rows.Count over all tables, which includes rows marked Deleted. A null dataset
        ''' leaves the count at 0.
        ''' </summary>
        Public Sub SetRecordCount(ByVal dataSet As DataSet)
            RecordCount = 0
            If dataSet IsNot Nothing Then
                For Each table As DataTable In dataSet.Tables
                    RecordCount += table.Rows.Count
                Next
            End If
        End Sub

        Public Sub SetRecordCount(ByVal table As DataTable)
            RecordCount = 0
            If table IsNot Nothing Then
                RecordCount = table.Rows.Count
            End If
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Groups extended field workers for one table.
    ''' </summary>
    Private Class ExtensionTableInfo
        Public List As System.Collections.Generic.List(Of WellaBex.DataLayer.ExtendedFieldInfoWorker)
        Private _tableName As String

        Public Sub New()
            List = New System.Collections.Generic.List(Of WellaBex.DataLayer.ExtendedFieldInfoWorker)()
        End Sub

        Public Property TableName As String
            Get
                ' When no name has been set, or it is empty, the name is taken from the first
                ' worker in List. With an empty list the stored value is returned as is.
                If String.IsNullOrEmpty(_tableName) AndAlso List.Count > 0 Then
                    Return List(0).TableName
                End If
                Return _tableName
            End Get
            Set(ByVal value As String)
                _tableName = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Add collects per-column rules from schema metadata, and Amend applies them to a row. Rules
    ''' are keyed by DataColumn instances, so Amend only works on rows of the table that was passed
    ''' to Add.
    ''' </summary>
    Public Class InputDataInspector
        Private ReadOnly dictEnforceDefault As Dictionary(Of DataColumn, Object)
        Private ReadOnly dictMaxLength As Dictionary(Of DataColumn, Integer)
        Private ReadOnly dictDateColumns As HashSet(Of DataColumn)

        Public Sub New()
            dictEnforceDefault = New Dictionary(Of DataColumn, Object)()
            dictMaxLength = New Dictionary(Of DataColumn, Integer)()
            dictDateColumns = New HashSet(Of DataColumn)()
        End Sub

        ''' <summary>
        ''' Applies the rules in a fixed order: truncate long strings, fill nulls in required
        ''' columns, then clear out-of-range dates. Because fills come first, a required date that
        ''' was null ends up holding its default before the date check runs.
        ''' </summary>
        Public Sub Amend(ByVal dataRow As DataRow)
            For Each maxLengthItem As KeyValuePair(Of DataColumn, Integer) In dictMaxLength
                If Not dataRow.IsNull(maxLengthItem.Key) Then
                    Dim textValue As String = TryCast(dataRow(maxLengthItem.Key), String)
                    ' Example: with a limit of 10, "ABCDEFGHIJKL" becomes "ABCDEFGHIJ"; values
                    ' that are null, empty or not strings are left as they are.
                    If Not String.IsNullOrEmpty(textValue) AndAlso textValue.Length > maxLengthItem.Value Then
                        dataRow(maxLengthItem.Key) = textValue.Substring(0, maxLengthItem.Value)
                    End If
                End If
            Next

            For Each defaultItem As KeyValuePair(Of DataColumn, Object) In dictEnforceDefault
                If dataRow.IsNull(defaultItem.Key) Then
                    dataRow(defaultItem.Key) = defaultItem.Value
                End If
            Next

            For Each dateColumn As DataColumn In dictDateColumns
                If Not dataRow.IsNull(dateColumn) Then
                    Dim dateValue As DateTime = CDate(dataRow(dateColumn))
                    ' Years before 1800 or after 2200 are replaced by the column's enforced
                    ' default (1900-01-01 unless the column defines its own) or, for columns that
                    ' are not required, by DBNull.
                    If dateValue.Year < 1800 OrElse dateValue.Year > 2200 Then
                        If dictEnforceDefault.ContainsKey(dateColumn) Then
                            dataRow(dateColumn) = dictEnforceDefault(dateColumn)
                        Else
                            dataRow(dateColumn) = DBNull.Value
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' For each schema column that also exists in dataTable, this records three kinds of rule.
        ''' DateTime columns get the range check. Required columns get a default. Strings with a
        ''' positive MaxLength get truncation. Schema columns missing from the table are skipped.
        ''' Calling Add again overwrites earlier rules rather than failing.
        ''' </summary>
        Public Sub Add(ByVal col As SqlTableCollection, ByVal dataTable As DataTable)
            For Each schemaColumn As SqlInfoSchemaColumn In col
                If dataTable.Columns.Contains(schemaColumn.ColumnName) Then
                    Dim column As DataColumn = dataTable.Columns(schemaColumn.ColumnName)
                    If column.DataType Is GetType(DateTime) Then
                        dictDateColumns.Add(column)
                    End If
                    If schemaColumn.IsRequired Then
                        Dim defaultValue As Object = column.DefaultValue
                        ' The column's own DefaultValue wins. Only when it is missing is a
                        ' type-based fallback chosen.
                        If defaultValue Is Nothing OrElse defaultValue Is DBNull.Value Then
                            If column.DataType Is GetType(String) Then
                                defaultValue = ""
                            ElseIf column.DataType Is GetType(Guid) Then
                                defaultValue = Guid.Empty
                            ElseIf column.DataType Is GetType(Boolean) Then
                                defaultValue = False
                            ElseIf column.DataType Is GetType(DateTime) Then
                                defaultValue = New DateTime(1900, 1, 1)
                            Else
                                ' Every other type, numeric or not, gets the Integer 0.
                                defaultValue = 0
                            End If
                        End If
                        dictEnforceDefault(column) = defaultValue
                    End If
                    If schemaColumn.MaxLength > 0 AndAlso column.DataType Is GetType(String) Then
                        dictMaxLength(column) = schemaColumn.MaxLength
                    End If
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Bulk copies DataRows into a server table. Only columns that the schema cache knows are
    ''' mapped, and the copy runs in its own transaction.
    ''' </summary>
    Public Class BulkHelper
        Private ReadOnly _useConnectionString As String
        Private ReadOnly _tableColumnsCache As SqlTableCollection
        Private ReadOnly _columnNames As String()

        Public Sub New(ByVal connectionString As String, ByVal colCache As SqlTableCollection, ByVal columnNames As String())
            _useConnectionString = connectionString
            _tableColumnsCache = colCache
            _columnNames = columnNames
        End Sub

        Public Function CreateConnection() As SqlConnection
            Dim conn As New SqlConnection(_useConnectionString)
            conn.Open()
            Return conn
        End Function

        Public Sub Execute(ByVal conn As SqlConnection, ByVal tableName As String, ByVal dataRows As DataRow())
            Using instrumentation As WellaBex.Services.IInstrumentation = GCF.LogService.GetInstrumentation("Bulk copy {0}, {1:#,##0} rows", New Object() {tableName, dataRows.Length})
                Using transaction As SqlTransaction = conn.BeginTransaction(IsolationLevel.ReadUncommitted)
                    Try
                        Dim options As SqlBulkCopyOptions
                        ' Tables whose name starts with "#" are copied with default options. All
                        ' other tables are copied with FireTriggers, so their insert triggers run.
                        If tableName.StartsWith("#") Then
                            options = SqlBulkCopyOptions.Default
                        Else
                            options = SqlBulkCopyOptions.FireTriggers
                        End If
                        Using bulkCopy As New SqlBulkCopy(conn, options, transaction)
                            ' The timeout is in seconds, so 7200 allows up to two hours.
                            bulkCopy.BulkCopyTimeout = 7200
                            bulkCopy.DestinationTableName = tableName
                            ' Case-insensitive, so a name repeated with different casing is mapped
                            ' once only.
                            Dim addedColumns As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
                            For Each columnName As String In _columnNames
                                If addedColumns.Add(columnName) Then
                                    Select Case columnName.ToUpperInvariant()
                                        ' These three names are never mapped. Names the schema
                                        ' cache does not know are skipped as well, and the
                                        ' destination uses the cache's spelling of the column
                                        ' name.
                                        Case "ALLPHONES", "ALLEMAILS", "ALLADDRESSES"
                                        Case Else
                                            Dim schemaColumn As SqlInfoSchemaColumn = _tableColumnsCache.GetValueByColumnName(columnName)
                                            If schemaColumn IsNot Nothing Then
                                                bulkCopy.ColumnMappings.Add(columnName, schemaColumn.ColumnName)
                                            End If
                                    End Select
                                End If
                            Next
                            ' Commit happens only after the whole write succeeds; any exception
                            ' rolls the copy back and is rethrown.
                            bulkCopy.WriteToServer(dataRows)
                        End Using
                        transaction.Commit()
                    Catch ex As Exception
                        transaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using
        End Sub

        Public Sub MarkChangeTracking(ByVal bulkConnection As SqlConnection)
            Using cmd As SqlCommand = bulkConnection.CreateCommand()
                ' Stores the database's current change tracking version in _sysBatchTracking
                ' unless that id is already there, so repeated calls at the same version add one
                ' row at most.
                cmd.CommandText = "declare @id bigint; select @id = CHANGE_TRACKING_CURRENT_VERSION(); if not exists (select * from _sysBatchTracking where id=@id) insert into _sysBatchTracking(id) values(@id)"
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Opens a new connection for each call. The tracking mark runs after the bulk transaction
        ''' has committed, outside it.
        ''' </summary>
        Public Sub Execute(ByVal tableName As String, ByVal dataRows As DataRow())
            Using conn As SqlConnection = CreateConnection()
                Execute(conn, tableName, dataRows)
                MarkChangeTracking(conn)
                conn.Close()
            End Using
        End Sub
    End Class

    Private Structure SqlStatements
        Public CreateTable As String
        Public UpdateTable As String

        Public ReadOnly Property HasValue As Boolean
            Get
                ' HasValue is true only when both statements are non-empty.
                If String.IsNullOrEmpty(CreateTable) OrElse String.IsNullOrEmpty(UpdateTable) Then
                    Return False
                End If
                Return True
            End Get
        End Property
    End Structure

    Private Class TableInfo
        Public TableName As String
        Public TotalRecords As Integer
        Public Hash As HashSet(Of Guid)
        Public HashPopulated As Boolean
    End Class

    Private Structure TableMetadataInfo
        Private _columns As String()
        Private _hashColumns As HashSet(Of String)
        Public AllColumns As SqlTableCollection

        ''' <summary>
        ''' True only when exactly one key column is set.
        ''' </summary>
        Public ReadOnly Property HasSingleKey As Boolean
            Get
                If _columns Is Nothing OrElse _columns.Length <> 1 Then
                    Return False
                End If
                Return True
            End Get
        End Property

        Public Function IsKeyColumn(ByVal name As String) As Boolean
            If _hashColumns Is Nothing OrElse Not _hashColumns.Contains(name) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Setting the keys rebuilds the case-insensitive lookup used by IsKeyColumn, so
        ''' IsKeyColumn("ID") matches a key named "Id". Setting Nothing clears both.
        ''' </summary>
        Public Property KeyColumns As String()
            Get
                Return _columns
            End Get
            Set(ByVal value As String())
                _columns = value
                If value Is Nothing Then
                    _hashColumns = Nothing
                Else
                    _hashColumns = New HashSet(Of String)(value, StringComparer.InvariantCultureIgnoreCase)
                End If
            End Set
        End Property
    End Structure

    Private Enum AnchorType As Integer
        Sent = 0
        Received = 1
    End Enum

    Private Enum HandleConflict As Integer
        UseNewRow = 0
        KeepExistingRow = 1
    End Enum

    Private Enum InsertMode As Integer
        Normal = 0
        ExtraInitialSync = 1
        ExtraNormalSync = 2
    End Enum

    Private Enum PacketSyncModeEnum As Integer
        Undefined = 0
        None = 3
        Merge = 1
        PacketOnly = 2
    End Enum

    Public Enum StatisticsPhase As Integer
        ApplyChanges = 0
        BulkInsertChangesInLocalDb = 1
        BulkUpdateChangesInLocalDb = 2
        LegacyApplyChanges = 3
    End Enum

    Private Structure SyncOptions
        Public PacketSyncMode As PacketSyncModeEnum
        Public FixMissingSyncInfo As Boolean
        Public FixMissingDays As Integer
    End Structure

End Class
