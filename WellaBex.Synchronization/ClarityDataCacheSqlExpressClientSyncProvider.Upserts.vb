' Applies inserted or modified rows from a sync DataTable to the local SQL Server database, and
' creates that database when it is missing. ApplyUpsertsTableInit resolves the table, builds the
' insert and update commands into shared fields, resets _fClientSchemaNotMatchError and returns
' the last sent anchor through a ByRef argument. ApplyUpserts first sorts the matching rows into
' insert and update candidates by checking whether each row already exists. It bulk-applies those
' sets, then applies every remaining row one at a time with conflict resolution and retries. The
' rest generates CREATE TABLE and column type text, raises the changes-applied event and counts
' nested transactions.
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports System.Threading
Imports WellaBex.CommonData.MetaData
Imports WellaBex.IntegrationServices
Imports WellaBex.Utility
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
  Inherits ClientSyncProvider
  Implements IClaritySyncProvider


#Region "Events"

#End Region

#Region "Private Members"

#End Region


#Region "323"

#End Region

#Region " 02. APPLY CHANGES = APPLY INSERT + APPLY UPDATE + APPLY DELETE "

  ' See also:
  '   GetChanges


#End Region


  ''' <summary>
  ''' Works only on rows whose RowState equals applicableState. A row that stays in
  ''' candidateInsertions or candidateUpdates is treated as done by the bulk steps and skipped in
  ''' the final loop. When a bulk step fails, or is not used, its set is set to Nothing, and those
  ''' rows fall through to the row-by-row path.
  ''' </summary>
  Private Sub ApplyUpserts(ByVal tableMetadata As SyncTableMetadata, ByVal tableProgress As SyncTableProgress, ByVal groupMetadata As SyncGroupMetadata, ByVal dataTable As DataTable, ByVal applicableState As DataRowState, ByVal lastSentAnchorValue As ULong, ByVal syncSession As SyncSession)
    Dim conflict As SyncConflict = Nothing
    Dim successForTable As Integer = 0
    Dim failedForTable As Integer = 0
    Dim candidateInsertions As HashSet(Of DataRow) = Nothing
    Dim candidateUpdates As HashSet(Of DataRow) = Nothing

    Dim inputDataInspector As New InputDataInspector
    ' Built from the cached column info and the incoming table. Amend is called on each row before
    ' that row is written in bulk.
    inputDataInspector.Add(_tableColumnsCache, dataTable)

    ' The result is passed to CheckIfRowExists for every candidate row in both classification
    ' passes.
    Dim tableInfo = CacheIds(tableMetadata.TableName, dataTable)

    ' Limited to the incoming table's column names, so bulk copies map only columns that the
    ' DataTable actually has.
    Dim bulkHelper As New BulkHelper(_useConnectionString, _tableColumnsCache, (From c As DataColumn In dataTable.Columns Select c.ColumnName).ToArray)

    ' Added rows that already exist locally become update candidates instead of inserts. Only the
    ' insert candidates are amended here; update candidates are amended just before the bulk
    ' update.
    If applicableState = DataRowState.Added Then
      Const areaName As String = "ROW EXISTS evaluation"
      Dim t As Date = Now
      Dim count As Integer = 0
      Dim x As Integer
      For x = 0 To dataTable.Rows.Count - 1
        Dim row As DataRow = dataTable.Rows(x)
        If row.RowState = applicableState Then
          count = count + 1
          If CheckIfRowExists(tableInfo, row) = False Then
            If candidateInsertions Is Nothing Then
              candidateInsertions = New HashSet(Of DataRow)
            End If
            inputDataInspector.Amend(row)
            candidateInsertions.Add(row)
          Else
            If candidateUpdates Is Nothing Then
              candidateUpdates = New HashSet(Of DataRow)
            End If
            candidateUpdates.Add(row)
          End If
        End If
      Next
      Dim t2 As Date = Now
      Dim elapsed As Double = t2.Subtract(t).TotalSeconds
      ' Timing is logged only when classification takes longer than two seconds, so small tables
      ' produce no log entry.
      If elapsed > 2 Then
        GCF.LogService.LogInformation(areaName & " - table {0}, {1:#,##0} records, {2:#.00}s", tableMetadata.TableName, count, elapsed)
      End If
    End If
    ' Mirrors the Added pass: modified rows missing locally become insert candidates. Every
    ' modified row is amended, whichever set it joins.
    If applicableState = DataRowState.Modified Then
      Const areaName As String = "ROW EXISTS evaluation"
      Dim t As Date = DateTime.Now
      Dim count As Integer = 0
      For Each row As DataRow In dataTable.Rows
        If row.RowState = applicableState Then
          inputDataInspector.Amend(row)
          count = count + 1
          If CheckIfRowExists(tableInfo, row) = True Then
            If candidateUpdates Is Nothing Then
              candidateUpdates = New HashSet(Of DataRow)
            End If
            candidateUpdates.Add(row)
          Else
            If candidateInsertions Is Nothing Then
              candidateInsertions = New HashSet(Of DataRow)
            End If
            candidateInsertions.Add(row)
          End If
        End If
      Next
      Dim t2 As Date = Now
      Dim elapsed As Double = t2.Subtract(t).TotalSeconds
      If elapsed > 2 Then
        GCF.LogService.LogInformation(areaName & " - table {0}, {1:#,##0} records, {2:#.00}s", tableMetadata.TableName, count, elapsed)
      End If
    End If


    ' On any exception the whole set is dropped to Nothing, so all of its rows are retried one by
    ' one in the final loop.
    If candidateInsertions IsNot Nothing Then
      Try
        Dim bulkStats = StartStage(StatisticsPhase.BulkInsertChangesInLocalDb)
        bulkStats.RecordCount = candidateInsertions.Count
        Using bulkStats.Start
          Const areaName As String = "Bulk copy/insert"
          Dim t As Date = DateTime.Now
          bulkHelper.Execute(tableMetadata.TableName, candidateInsertions.ToArray)
          GCF.LogService.LogInformation(areaName & " OK - table {0}, {1:#,##0} records, {2:#.00}s", tableMetadata.TableName, candidateInsertions.Count, (Now.Subtract(t)).TotalSeconds)
        End Using
      Catch ex As Exception
        GCF.LogService.Log(ex, "Bulk copy/insert FAILED for table " & tableMetadata.TableName)
        ' fall thru to row-by-row
        candidateInsertions = Nothing
      End Try
    End If
    If candidateUpdates IsNot Nothing AndAlso candidateUpdates.Any Then
      ' Small modified batches skip the bulk path. For example, 9 existing modified rows go row by
      ' row, while 10 are bulk-updated. Added rows that already exist are bulk-updated whatever
      ' their count.
      If applicableState = DataRowState.Modified AndAlso candidateUpdates.Count < 10 Then
        candidateUpdates = Nothing
      Else
        Dim bulkStats = StartStage(StatisticsPhase.BulkUpdateChangesInLocalDb)
        bulkStats.RecordCount = candidateUpdates.Count
        Using bulkStats.Start
          Dim sqlStatements = CreateSqlStatements(dataTable)
          ' When CreateSqlStatements yields no value, the update candidates fall back to the
          ' row-by-row path.
          If Not sqlStatements.HasValue Then
            candidateUpdates = Nothing
          Else
            If inputDataInspector Is Nothing Then
              inputDataInspector = New InputDataInspector
              inputDataInspector.Add(_tableColumnsCache, dataTable)
            End If
            ' Amends every update candidate before the copy, including modified rows that were
            ' already amended during classification.
            For Each row As DataRow In candidateUpdates
              inputDataInspector.Amend(row)
            Next
            Try
              ' 1. create temp table #t1 in Sql Server
              ' 2. bulk copy updated data into #t1
              ' 3. update real table from #t1
              ' 4. drop #t1
              Const areaName As String = "Bulk update"
              Dim t As Date = Now
              ' The create, copy, update and drop steps share one connection because a SQL Server
              ' #temp table is visible only to the session that created it.
              Using con = bulkHelper.CreateConnection
                Using cmd As SqlCommand = con.CreateCommand
                  ' Allows 15 minutes, which is 900 seconds, per statement on this command.
                  cmd.CommandTimeout = CInt(TimeSpan.FromMinutes(15).TotalSeconds)
                  cmd.CommandText = sqlStatements.CreateTable
                  cmd.ExecuteNonQuery()
                  bulkHelper.Execute(con, BULK_UPDATE_TABLE_NAME, candidateUpdates.ToArray)
                  cmd.CommandText = sqlStatements.UpdateTable
                  cmd.ExecuteNonQuery()
                  bulkHelper.MarkChangeTracking(con)
                End Using
              End Using
              GCF.LogService.LogInformation(areaName & " OK - table {0}, {1:#,##0} records, {2:#.00}s", tableMetadata.TableName, candidateUpdates.Count, (Now.Subtract(t)).TotalSeconds)
            Catch ex As Exception
              ' On failure the update set is dropped, so those rows are applied individually in
              ' the loop below.
              GCF.LogService.Log(ex, "Bulk update FAILED - table " & tableMetadata.TableName)
              candidateUpdates = Nothing
            End Try
          End If
        End Using
      End If
    End If


    ' Row by row tasks
    Dim statsLegacyApplyChanges = StartStage(StatisticsPhase.LegacyApplyChanges)
    ' Handles only rows still in applicableState that were not taken by a bulk step. Each row gets
    ' up to three attempts inside the While loop.
    Using For1 = statsLegacyApplyChanges.Start
      For i As Integer = 0 To dataTable.Rows.Count - 1
        ' Call a method to resolve the single row.
        Dim row As DataRow = dataTable.Rows(i)
        Dim rowState As DataRowState = row.RowState

        If applicableState = rowState Then
          Dim retry As Integer = 0
          Dim fIsAUpdateRetry As Boolean = False
          Dim action As ApplyAction = ApplyAction.RetryApplyingRow

          While action <> ApplyAction.Continue
            Dim fromClient As Boolean

            If (rowState = DataRowState.Modified) Then

              ' Continue For leaves the retry loop without counting success or failure. This also
              ' applies to an Added row that a force-write resolution switched to Modified on a
              ' Snapshot table.
              If (SyncDirection.Snapshot = tableMetadata.SyncDirection) Then
                Continue For
              End If

              If _fClientSchemaNotMatchError Then
                'If fClient schema changed then we do not expect the column to be present in this datarow
                Continue For
              End If
            End If

            If (DataRowState.Modified = rowState AndAlso SyncDirection.Snapshot = tableMetadata.SyncDirection) Then
              Continue For
            End If

            If (DataRowState.Modified = rowState AndAlso _fClientSchemaNotMatchError) Then
              Continue For
            End If

            ' Rows applied in bulk are skipped here, so they never reach the progress counters or
            ' successForTable.
            If candidateInsertions IsNot Nothing AndAlso candidateInsertions.Contains(row) Then
              Continue For
            End If
            If candidateUpdates IsNot Nothing AndAlso candidateUpdates.Contains(row) Then
              Continue For
            End If

            ' Incremented on every pass of the retry loop, so a row applied on its third attempt
            ' adds 3.
            With statsLegacyApplyChanges
              .RecordCount += 1
            End With

            Dim sqlError As SqlException = Nothing

            ' Try to apply it
            If (DataRowState.Added = rowState) Then
              'INSERT

              conflict = ApplyInsert(tableMetadata, row, sqlError)
              ' An insert that conflicts as ClientInsertServerInsert is retried as an update of
              ' the same row in the same pass.
              fromClient = ((Not (conflict) Is Nothing) AndAlso (conflict.ConflictType = ConflictType.ClientInsertServerInsert))
            ElseIf (DataRowState.Modified = rowState) Then
              'UPDATE
              fromClient = True
            Else
              ' Nothing to do if the row was deleted

              conflict = Nothing
            End If


            If (fromClient) Then

              ' fIsAUpdateRetry becomes True only after a RetryWithForceWrite resolution.
              conflict = ApplyUpdate(tableMetadata, lastSentAnchorValue, row, fIsAUpdateRetry, sqlError)

            End If

            ' If the apply succeeds, we are done. 
            If (conflict Is Nothing) Then
              Exit While
            End If

            ' If Applyrow failed
            retry = retry + 1
            ' After the third failed attempt the loop ends with conflict still set, so the row is
            ' counted as failed.
            If retry >= 3 Then
              action = ApplyAction.Continue
            Else
              ' An update whose conflict carries no client change rows is retried as an insert.
              ' Continue While skips ResolveConflict and the trace, but the retry counter has
              ' already advanced.
              If (DataRowState.Modified = rowState) Then
                ' Ok We Tried to update because clientChange was Null 
                If (conflict.ClientChange Is Nothing OrElse conflict.ClientChange.Rows.Count = 0) Then
                  ' Try Insert

                  rowState = DataRowState.Added
                  Trace.TraceWarning("Sync conflict on table {0}, key {1}: retrying UPDATE as INSERT", tableMetadata.TableName, row(0))
                  Continue While
                End If
              End If

              ' A missing resolution defaults to Continue. If a SqlException was also captured,
              ' the first retry happens at once and the second after a 500 ms pause. Retry is
              ' always 1 or 2 at this point.
              Dim resolvedAction As ApplyAction? = ResolveConflict(conflict, tableMetadata, syncSession, sqlError)
              action = resolvedAction.GetValueOrDefault(ApplyAction.Continue)
              If Not resolvedAction.HasValue AndAlso sqlError IsNot Nothing Then
                Select Case retry
                  Case 1
                    action = ApplyAction.RetryApplyingRow
                  Case 2
                    Thread.Sleep(500)
                    action = ApplyAction.RetryApplyingRow
                  Case Else
                    action = ApplyAction.Continue
                End Select
              End If
            End If

            Trace.TraceWarning("Sync conflict on table {0}, key {1}: {2}", tableMetadata.TableName, row(0), String.Join(" ", {conflict.ConflictType, conflict.ErrorMessage, action, retry}))


            ' Apply the resolution
            Select Case (action)
              ' The row is tried again unchanged with the same rowState.
              Case ApplyAction.RetryApplyingRow

              Case ApplyAction.RetryWithForceWrite
                ' Unknown and ErrorsOccurred conflicts end the row as failed instead of being
                ' forced. Other conflicts are retried as an update with the force flag set.
                If ((conflict.ConflictType = ConflictType.Unknown) OrElse (conflict.ConflictType = ConflictType.ErrorsOccurred)) Then
                  GoTo ExitWhile1
                End If

                rowState = DataRowState.Modified
                fIsAUpdateRetry = True

            End Select

          End While

' Reached by falling out of the While or by GoTo. Exit While happens only when conflict is
' Nothing, so a conflict that is still set here always means failure.
ExitWhile1:
          If Not conflict Is Nothing Then
            tableProgress.Conflicts.Add(conflict)
            With tableProgress
              .ChangesFailed = .ChangesFailed + 1
            End With
            failedForTable = failedForTable + 1
          Else
            ' Update the progress for the record
            With tableProgress
              .ChangesApplied = .ChangesApplied + 1
            End With
            successForTable = successForTable + 1
          End If

          ' RowIndex and DataTable are set only for the duration of the event, then cleared.
          If AnyEventSubscribers(EventSyncProgress) Then
            tableProgress.RowIndex = i
            tableProgress.DataTable = row.Table
            ' The stage comes from applicableState, not the row's current state, so an insert
            ' retried as an update still reports ApplyingInserts.
            Dim stage As SyncStage = IIf(DataRowState.Added = applicableState, SyncStage.ApplyingInserts, SyncStage.ApplyingUpdates)
            Dim args As SyncProgressEventArgs = CreateSyncProgressEventArgs(tableMetadata, tableProgress, groupMetadata, stage)
            Me.OnSyncProgress(args)
            tableProgress.RowIndex = 0
            tableProgress.DataTable = Nothing
          End If
        End If

      Next
    End Using
    If (SyncTracer.IsInfoEnabled) Then
      Dim txt As String = CStr(IIf(applicableState = DataRowState.Added, "Inserts", "Updates"))
      ' These totals count only rows handled row by row; rows applied in bulk are not included.
      SyncTracer.Info(2, "{0} Applied: {1}", txt, successForTable)
      If failedForTable > 0 Then
        SyncTracer.Info(2, "{0}  Failed: {1}", txt, failedForTable)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Builds an UPDATE statement that sets non-key columns and filters on key columns, using only
  ''' columns present in both the column cache and the DataTable. The command is kept in
  ''' _sqlUpdateCommand and returned. It throws when no key columns are cached.
  ''' </summary>
  Private Function PrepareUpdateCommand(ByVal tableName As String, dataTable As DataTable, useChangeTracking As Boolean) As SqlCommand
    If _rowKeyColumnsCache.Length = 0 Then
      Throw New InvalidOperationException()
    End If

    _sqlUpdateCommand = CreateTransactionCommand()

    Dim sbInsertColumns As New System.Text.StringBuilder
    Dim sbWhereClause As New System.Text.StringBuilder

    Dim colInfo As SqlInfoSchemaColumn

    Dim setPrefix As Boolean = True
    Dim wherePrefix As Boolean = True
    Dim paramValue As SqlParameter = Nothing
    Dim FormattedDbTableName As String = FormatDatabaseObjectName(tableName)
    Dim FormattedDbColumnName As String = Nothing

    If (useChangeTracking) Then
      PrepareSyncContext(sbInsertColumns)
    End If

    sbInsertColumns.Append(" UPDATE ").Append(FormattedDbTableName).Append(" SET ")
    ' The anchor parameter is always added, but the statement text refers to it only when change
    ' tracking is used.
    _sqlUpdateCommand.Parameters.Add(paramSysAnchor, SqlDbType.BigInt)

    For Each colInfo In _tableColumnsCache
      If (Not dataTable.Columns.Contains(colInfo.ColumnName)) Then
        Continue For
      End If

      FormattedDbColumnName = FormatDatabaseObjectName(colInfo.ColumnName)

      '2. Build up the sql stmt. 
      'SETS for all the values in setlist OR parameters collection.
      If _rowKeyColumnsCache.Contains(colInfo.ColumnName) Then
        If (wherePrefix = False) Then
          sbWhereClause.Append(" AND ")
        Else
          wherePrefix = False
        End If
        sbWhereClause.Append(FormattedDbColumnName).Append(" = ").Append(colInfo.ParameterName)
      Else
        If (setPrefix = False) Then
          sbInsertColumns.Append(", ")
        Else
          setPrefix = False
        End If
        sbInsertColumns.Append(FormattedDbColumnName).Append(" = ").Append(colInfo.ParameterName)
      End If

      ' Add the parameters in sequence to the command.
      _sqlUpdateCommand.Parameters.Add(colInfo.ParameterName, colInfo.SqlDbType)
    Next

    ' The key predicate is captured before the append so the subquery reuses it without including
    ' itself. The NOT EXISTS clause blocks the update when CHANGETABLE records a 'U' change newer
    ' than the anchor parameter for that key.
    Dim originalWhereClause As String = sbWhereClause.ToString
    If (useChangeTracking) Then
      sbWhereClause.Append(" AND not exists (select * from changetable(CHANGES %TABLE%,2) c where sys_change_operation='U' and sys_change_version>%p% and %f%)".Replace("%TABLE%", FormattedDbTableName).Replace("%p%", paramSysAnchor).Replace("%f%", originalWhereClause))
    End If
    sbInsertColumns.Append(" WHERE ").Append(sbWhereClause.ToString()).Append(" ; ")

    ' setPrefix still True means no non-key column matched; an incoming table with only key
    ' columns is one example. The command is then disposed and Nothing is returned, and
    ' ApplyUpserts skips every Modified row.
    _fClientSchemaNotMatchError = setPrefix
    If (_fClientSchemaNotMatchError) Then
      _sqlUpdateCommand.Dispose()
      _sqlUpdateCommand = Nothing
    Else
      _sqlUpdateCommand.CommandText = sbInsertColumns.ToString()
    End If

    Return _sqlUpdateCommand
  End Function

  ''' <summary>
  ''' Returns False when the table is absent from the DataSet or no column info is cached. A caller
  ''' that passes a Nothing dataTable gets it back resolved from the DataSet. The anchor is reset
  ''' first, so a False return leaves it at 0.
  ''' </summary>
  Private Function ApplyUpsertsTableInit(ByVal cmdUtil As SqlCommand, ByVal tableMetadata As SyncTableMetadata, ByRef lastSentAnchorValue As ULong, ByVal dataSet As DataSet, ByRef dataTable As DataTable, ByVal useChangeTracking As Boolean) As Boolean
    lastSentAnchorValue = 0
    _fClientSchemaNotMatchError = False

    If (dataTable Is Nothing) Then
      ' Check that we have the table in the dataset
      If Not dataSet.Tables.Contains(tableMetadata.TableName) Then
        Return False
      End If
      dataTable = dataSet.Tables(tableMetadata.TableName)
    End If

    SetCurrentTableInfo(tableMetadata.TableName)

    If _tableColumnsCache.Count <= 0 Then
      Return False
    End If

    'This PrepareUpdateCommand also Set the fClientSchemaNotMatchError to true for Table if Schema is not matching 
    PrepareSelectCommand(tableMetadata.TableName)
    PrepareExistsCommand(tableMetadata.TableName)

    _sqlInsertCommand = CreateTransactionCommand()
    PrepareInsertCommand(_sqlInsertCommand, _tableColumnsCache, tableMetadata.TableName, dataTable, useChangeTracking)

    ' Snapshot tables get no update command; ApplyUpserts skips their Modified rows anyway.
    If SyncDirection.Snapshot <> tableMetadata.SyncDirection Then
      PrepareUpdateCommand(tableMetadata.TableName, dataTable, useChangeTracking)
    End If

    lastSentAnchorValue = 0
    Dim anchor As SyncAnchor = Me.GetTableAnchorInternal(tableMetadata.TableName, AnchorType.Sent)

    If ((Not (anchor) Is Nothing) _
                AndAlso (Not anchor.IsNull)) Then
      ' Reads the first eight anchor bytes as an unsigned 64-bit value in the platform's byte
      ' order. A missing or null anchor leaves 0.
      lastSentAnchorValue = BitConverter.ToUInt64(anchor.Anchor, 0)
    End If

    Return True
  End Function

  ''' <summary>
  ''' Builds an INSERT with matching column and parameter lists from the columns present in both the
  ''' column cache and the DataTable. Parameters are added to the given command in the same order.
  ''' The statement text is assembled before the check, and NotImplementedException is thrown when
  ''' no column matched.
  ''' </summary>
  Private Sub PrepareInsertCommand(ByVal insertCommand As SqlCommand, ByVal columns As SqlTableCollection, ByVal tableName As String, ByVal dataTable As DataTable, useChangeTracking As Boolean)
    Dim colPrefix As Boolean = True
    Dim sbInsertColumns As New System.Text.StringBuilder
    Dim sbValues As New System.Text.StringBuilder

    Dim colInfo As SqlInfoSchemaColumn
    Dim FormattedDbTableName As String = FormatDatabaseObjectName(tableName)
    Dim FormattedDbColumnName As String = Nothing
    Dim paramValue As System.Data.SqlClient.SqlParameter = Nothing

    If (useChangeTracking) Then
      PrepareSyncContext(sbInsertColumns)
    End If

    sbInsertColumns.Append(" INSERT INTO ").Append(FormattedDbTableName).Append(" ( ")

    'Add the column names and the corresponding parameters where necessary. 
    For Each colInfo In columns
      If (dataTable.Columns.Contains(colInfo.ColumnName) = False) Then
        Continue For
      End If

      'Build up the two lists

      FormattedDbColumnName = FormatDatabaseObjectName(colInfo.ColumnName)
      If (colPrefix = False) Then
        sbInsertColumns.Append(", ")
        sbValues.Append(", ")
      Else
        colPrefix = False
      End If

      ' add the column name to the column list
      sbInsertColumns.Append(FormattedDbColumnName)

      ' add the parameter name to the values
      sbValues.Append(colInfo.ParameterName)
      insertCommand.Parameters.Add(colInfo.ParameterName, colInfo.SqlDbType)
    Next

    sbInsertColumns.Append(" ) ").Append(" VALUES ")
    sbInsertColumns.Append(" ( ").Append(sbValues.ToString()).Append(" ); ")

    If colPrefix Then
      Throw New NotImplementedException
    End If
    insertCommand.CommandText = sbInsertColumns.ToString()
  End Sub


#Region "AAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAA"

  Protected Overridable Sub OnChangesApplied(ByVal value As ChangesAppliedEventArgs)
    ' The handler is fetched from the events list by key and invoked only when one is registered.
    Dim handler As EventHandler(Of ChangesAppliedEventArgs) = CType(events(EventChangesApplied), EventHandler(Of ChangesAppliedEventArgs))
    If (Not (handler) Is Nothing) Then
      handler.Invoke(Me, value)
    End If
  End Sub

  Friend Overridable Function CreateChangesAppliedEventArgs(ByVal groupMetadata As SyncGroupMetadata, ByVal dataSet As DataSet, ByVal syncSession As SyncSession) As ChangesAppliedEventArgs
    ' Handlers receive the provider's current sync context, connection and transaction.
    Return New ChangesAppliedEventArgs(groupMetadata, syncSession, _syncContext, _sqlConnection, _sqlTransaction)
  End Function


#End Region

  ''' <summary> Increases the transaction count and connects on the first
  ''' call. Creates the database first when it is missing and creation is
  ''' enabled.
  ''' </summary>
  Public Overrides Sub BeginTransaction(syncSession As SyncSession)
    ' Runs on every call while the database file is missing, before the count changes. It connects
    ' with InitialCatalog cleared because the target database does not exist yet.
    If CreateDatabaseIfNotExists AndAlso _fileInfo IsNot Nothing AndAlso Not _fileInfo.Exists Then
      Dim connB As New SqlClient.SqlConnectionStringBuilder(ConnectionString)
      Dim catalog = connB.InitialCatalog
      connB.InitialCatalog = ""
      Using con As New SqlClient.SqlConnection(connB.ToString)
        con.Open()
        Using cmd = con.CreateCommand
          cmd.Connection = con
          For Each sql As String In replSqlProvider.GetDbCreateSql(catalog, _fileInfo.FullName)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
          Next
          For Each sql As String In replSqlProvider.GetDbReplicationInitSql(catalog)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
          Next
        End Using
        con.Close()
      End Using
      ' Refreshing makes Exists reflect the newly created file, so later calls skip creation.
      _fileInfo.Refresh()
    End If
    tranCount += 1

    ' Only the outermost call connects. If connecting fails, the count is rolled back so a later
    ' call tries again.
    If tranCount = 1 Then
      Try
        Connect()
      Catch
        tranCount -= 1
        Throw
      End Try
    End If
  End Sub

  Public Overrides Property ClientId As Guid
    Get
      Return _ClientId
    End Get
    Set(value As Guid)
      _ClientId = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the caller's command and clears its parameters afterwards. When no table matches, the
  ''' comparison with the scalar result is false.
  ''' </summary>
  Private Shared Function TableExists(cmd As SqlCommand, tableName As String) As Boolean
    cmd.CommandText = "select name from sys.tables where name=@n"
    cmd.Parameters.AddWithValue("@n", tableName)
    Dim result As Object = cmd.ExecuteScalar
    cmd.Parameters.Clear()
    Return tableName.Equals(CStr(result), StringComparison.CurrentCultureIgnoreCase)
  End Function

  ''' <summary>
  ''' Joins the column definitions from GetColumnDefinition with commas, then adds a primary key
  ''' constraint only when the schema table defines key columns.
  ''' </summary>
  Friend Function BuildCreateCommand(ByVal syncSchema As SyncSchema, ByVal syncTable As SyncTable) As String
    Dim sbCommand As New System.Text.StringBuilder
    Dim dataTable As DataTable = syncSchema.SchemaDataSet.Tables(syncTable.TableName)
    Dim firstColumn As Boolean = True
    Dim sbTemp As New System.Text.StringBuilder

    sbCommand.Append(" CREATE TABLE ").Append(FormatDatabaseObjectName(syncTable.TableName)).Append(" (")

    Dim dataColumn As DataColumn
    For Each dataColumn In dataTable.Columns
      If (firstColumn = False) Then
        sbCommand.Append(" , ")
      End If

      sbCommand.Append(GetColumnDefinition(syncSchema, dataTable.TableName, dataColumn.ColumnName))
      firstColumn = False
    Next

    ' 3.0 Add the primary key definition
    '
    Dim pkCols() As DataColumn = dataTable.PrimaryKey
    If pkCols.Length > 0 Then
      sbTemp.Append("PK_").Append(UnformatDatabaseObjectName(dataTable.TableName))
      ' Trims the constraint name to the 128-character SQL Server identifier limit. A
      ' 130-character table name gives 133 characters, cut to 128.
      If sbTemp.Length > 128 Then sbTemp.Remove(128, sbTemp.Length - 128)
      sbCommand.Append(", CONSTRAINT ").Append(FormatDatabaseObjectName(sbTemp.ToString)).Append(" PRIMARY KEY (")

      Dim i As Integer
      For i = 0 To pkCols.Length - 1
        sbCommand.Append(FormatDatabaseObjectName(pkCols(i).ColumnName))
        If i < pkCols.Length - 1 Then
          sbCommand.Append(" , ")
        End If
      Next

      sbCommand.Append(" ) ")
    End If

    sbCommand.Append(" ); ")

    Return sbCommand.ToString
  End Function

  Private Shared Function MapExtDatatype(ByVal extDataTypeName As String) As String
    ' Returns the type name unchanged.
    Return extDataTypeName
  End Function

  ''' <summary>
  ''' Turns oversized or unbounded types into max types and uses 0 for maxLength to mark them. Any
  ''' name ending in char over 4000 becomes nvarchar(max), so varchar(5000) does too. Binary types
  ''' over 8000 become varbinary(max). A negative length on a name containing var maps to
  ''' varbinary(max) or nvarchar(max). A length of exactly 4000 stays unchanged.
  ''' </summary>
  Private Shared Sub PromoteDatatype(ByRef dataTypeName As String, ByRef maxLength As Integer)
    If maxLength > 4000 AndAlso dataTypeName.EndsWith("char", StringComparison.OrdinalIgnoreCase) Then
      dataTypeName = "nvarchar(max)"
      maxLength = 0
    End If
    If maxLength > 8000 AndAlso dataTypeName.EndsWith("binary", StringComparison.OrdinalIgnoreCase) Then
      dataTypeName = "varbinary(max)"
      maxLength = 0
    End If
    If maxLength < 0 AndAlso dataTypeName.IndexOf("var", StringComparison.OrdinalIgnoreCase) >= 0 Then
      dataTypeName = IIf(dataTypeName.Equals("varbinary", StringComparison.OrdinalIgnoreCase), "varbinary(max)", "nvarchar(max)")
      maxLength = 0
    End If
  End Sub

End Class
