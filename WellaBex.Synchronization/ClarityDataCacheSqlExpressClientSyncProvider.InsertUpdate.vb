' Applies added and modified rows from a sync data set to the local SQL database, row by row, and
' turns failed or zero-rowcount commands into SyncConflict records. DoApplyUpserts resolves the
' table's progress entry and calls ApplyUpsertsTableInit, then ApplyUpserts for added rows and,
' except for snapshot tables, for modified rows, and finally ApplyUpsertsTableExit. ApplyInsert,
' ApplyUpdate and CheckIfRowExists reuse the shared commands _sqlInsertCommand, _sqlUpdateCommand
' and _sqlExistsCommand, refilling their parameters for each row. CacheIds and PopulateCache can
' hold a table's Guid keys in memory so that existence checks skip the database, and
' CreateSqlStatements builds a staging-table CREATE plus an UPDATE ... JOIN from
' _tableColumnsCache.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports System.Text
Imports WellaBex.CommonData.MetaData
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
	Inherits ClientSyncProvider
	Implements IClaritySyncProvider

#Region " Constants "

	''' <summary>
	''' Name of the anchor parameter on the update command; ApplyUpdate sets it to the last sent
	''' anchor, or to Int64.MaxValue when forced.
	''' </summary>
	Private Const paramSysAnchor As String = "@sys_anchor"

#End Region

	''' <summary>
	''' Performs the db operations required to commit all the upserts for added and changed rows.
	''' </summary>
	''' <param name="cmdUtil"></param>
	''' <param name="tableMetadata"></param>
	''' <param name="groupMetadata"></param>
	''' <param name="dataSet"></param>
	''' <param name="syncSession"></param>
	'''<param name="dataTable"></param>
	''' <param name="useChangeTracking"></param>
	''' <remarks></remarks>
	Private Sub DoApplyUpserts(ByVal cmdUtil As SqlCommand, ByVal tableMetadata As SyncTableMetadata, ByVal groupMetadata As SyncGroupMetadata, ByVal dataSet As DataSet, ByVal syncSession As SyncSession,
			ByRef dataTable As DataTable, ByVal useChangeTracking As Boolean)
		Dim lastSentAnchorValue As ULong
		Dim syncTableProgress As SyncTableProgress = Nothing
		SyncTracer.Info("")
		SyncTracer.Verbose(1, "----- Applying Upserts for Table {0} -----", tableMetadata.TableName)

		' Looks the table up first by its metadata name, then by the data table's own name; if
		' both fail, no progress can be recorded, so the method throws.
		syncTableProgress = _syncContext.GroupProgress.FindTableProgress(tableMetadata.TableName)
		If syncTableProgress Is Nothing AndAlso Not dataTable Is Nothing Then syncTableProgress = _syncContext.GroupProgress.FindTableProgress(dataTable.TableName)
		If syncTableProgress Is Nothing Then Throw New InvalidOperationException("Unknown table:" & tableMetadata.TableName)
		' Starts at zero; the value it holds after ApplyUpsertsTableInit is the one both
		' ApplyUpserts passes receive.
		lastSentAnchorValue = 0
		' Rows are applied only when the init step returns True, and inserts always run before
		' updates.
		If ApplyUpsertsTableInit(cmdUtil, tableMetadata, lastSentAnchorValue, dataSet, dataTable, useChangeTracking) Then
			SyncTracer.Info("")
			SyncTracer.Verbose(1, "----- Applying Inserts for Table {0} -----", tableMetadata.TableName)
			ApplyUpserts(tableMetadata, syncTableProgress, groupMetadata, dataTable, DataRowState.Added, lastSentAnchorValue, syncSession)
			SyncTracer.Info("")
			SyncTracer.Verbose(1, "----- Applying Updates for Table {0} -----", tableMetadata.TableName)
			' Snapshot tables get no Modified pass, so only their added rows are applied.
			If SyncDirection.Snapshot <> tableMetadata.SyncDirection Then ApplyUpserts(tableMetadata, syncTableProgress, groupMetadata, dataTable, DataRowState.Modified, lastSentAnchorValue, syncSession)
		End If
		' Runs whether or not the init step succeeded, though not if an exception escapes first.
		ApplyUpsertsTableExit(tableMetadata)
		SyncTracer.Verbose(1, "--- End Applying Upserts for Table {0} ---", tableMetadata.TableName)
	End Sub

	<SuppressMessage("Microsoft.Performance", "CA1800:DoNotCastUnnecessarily")>
	Private Function CheckIfRowExists(ByVal cInfo As TableInfo, ByVal dataRow As DataRow) As Boolean
		Dim hash As HashSet(Of Guid)
		Dim num As Integer
		Dim cmd As SqlCommand
		Dim cmdParam As SqlParameter
		Dim val As Object
		Dim dataCol As String
		Dim paramName As String
		hash = Nothing
		' With no TableInfo there is no hash, and the check always goes to the database.
		If cInfo IsNot Nothing Then
			hash = cInfo.Hash
		End If
		CheckArgumentNull(dataRow, "dataRow")
		cmd = _sqlExistsCommand

		' With a hash present, the first key column that has a matching parameter decides the
		' result by Guid lookup, and no query runs; PopulateCache builds the hash only for tables
		' with exactly one key column.
		For Each dataCol In _rowKeyColumnsCache
			paramName = ParameterNameOf(dataCol)
			If cmd.Parameters.Contains(paramName) Then
				cmdParam = cmd.Parameters(paramName)
				val = GetMappedValue(cmdParam.SqlDbType, dataRow(dataCol))
				If hash IsNot Nothing Then
					Return hash.Contains(DirectCast(val, Guid))
				Else
					cmdParam.Value = val
				End If
			End If
		Next
		' Only a scalar of exactly 1 counts as existing; 0 or 2 both give False.
		num = CInt(cmd.ExecuteScalar())
		Return (num = 1)
	End Function


	''' <summary>
	''' Sends an update command to the server where the anchor values in the row are less than or equal to the last sent anchor
	''' value for the table.  If a non-zero rowcount results, the update was successful.
	''' If a zero rowcount results, then the row has been updated locally since the start of this
	''' sync session and should be updgraded from batch to conflict record.
	''' If the update results in a conflicted row, then the table progress is updated with the
	''' conflict counts.
	''' </summary>
	Private Function ApplyUpdate(ByVal tableMetadata As SyncTableMetadata, ByVal lastSentAnchorValue As ULong, ByVal dataRow As DataRow, useForce As Boolean, ByRef [error] As SqlException) As SyncConflict
		CheckArgumentNull(tableMetadata, "tableMetadata")
		CheckArgumentNull(dataRow, "dataRow")

		Dim conflict As SyncConflict = Nothing

		Dim cmd As SqlCommand = _sqlUpdateCommand
		[error] = Nothing

		' Forcing passes Int64.MaxValue, so the anchor test in the update command, which accepts
		' rows at or below the sent anchor, lets the update through.
		If (useForce) Then
			cmd.Parameters(paramSysAnchor).Value = Int64.MaxValue
		Else
			cmd.Parameters(paramSysAnchor).Value = lastSentAnchorValue
		End If

		' Parameter names are compared case-insensitively, so when two columns map to the same
		' parameter the first one wins; columns without a parameter are skipped.
		Dim processedColumns As HashSet(Of String) = New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)

		For Each column As DataColumn In dataRow.Table.Columns
			Dim paramName As String = ParameterNameOf(column.ColumnName)
			If processedColumns.Add(paramName) AndAlso cmd.Parameters.Contains(paramName) Then
				With cmd.Parameters(paramName)
					.Value = GetMappedValue(.SqlDbType, dataRow(column))
				End With
			End If
		Next

		Try
			TraceCommandAndParameters(cmd)
			Dim rowCount As Integer = cmd.ExecuteNonQuery
			' Success needs a rowcount other than 0 and -1; for example, -1, which comes back when
			' row counts are not reported, is treated like 0 and becomes a conflict.
			If -1 <> rowCount AndAlso rowCount <> 0 Then Return Nothing

			conflict = ProcessConflict(tableMetadata, dataRow)
			conflict.SyncStage = SyncStage.ApplyingUpdates

			' An empty local row set means the row was deleted locally while the server changed
			' it; otherwise both sides updated it.
			If conflict.ClientChange Is Nothing OrElse conflict.ClientChange.Rows.Count = 0 Then
				conflict.ConflictType = ConflictType.ClientDeleteServerUpdate
				Return conflict
			Else
				conflict.ConflictType = ConflictType.ClientUpdateServerUpdate
			End If
		Catch ex As SqlException
			conflict = ProcessConflict(tableMetadata, dataRow)
			conflict.SyncStage = SyncStage.ApplyingUpdates
			conflict.ConflictType = ConflictType.ErrorsOccurred
			conflict.ErrorMessage = ex.Message
			[error] = ex
		End Try
		Return conflict
	End Function

	''' <summary>
	''' Sends an insert command to the server.  
	''' In the event that the insert succeeds, the rowcount should be non-zero and no further
	''' action is needed.
	''' If the insert failes with a rowcount of zero we need to understand whether it is because the row
	''' already exists on the server. If so the insert is converted to a conflict row and the table progress
	''' is updated with the conflict count. 
	''' In the event of a SqlException, a conflict record is also constructed and the table progress is 
	''' updated with the conflict count.
	''' </summary>
	Private Function ApplyInsert(ByVal tableMetadata As SyncTableMetadata, ByVal dataRow As DataRow, ByRef [error] As SqlException) As SyncConflict
		CheckArgumentNull(tableMetadata, "tableMetadata")
		CheckArgumentNull(dataRow, "dataRow")

		Dim conflict As SyncConflict = Nothing

		Dim cmd As SqlCommand = _sqlInsertCommand
		Dim existsCmd As SqlCommand = _sqlExistsCommand
		[error] = Nothing

		'Reset any parameters that may have been set by previous iterations
		'of this function.
		For Each parameter As DbParameter In cmd.Parameters
			parameter.Value = DBNull.Value
		Next

		For Each parameter As DbParameter In existsCmd.Parameters
			parameter.Value = DBNull.Value
		Next
		' Key columns fill the exists command first; hasRowKeyColumns records whether any of them
		' matched a parameter.
		Dim hasRowKeyColumns = False
		For Each dataCol In _rowKeyColumnsCache
			Dim paramName = ParameterNameOf(dataCol)

			If existsCmd.Parameters.Contains(paramName) Then
				Dim cmdParam = existsCmd.Parameters(paramName)
				cmdParam.Value = GetMappedValue(cmdParam.SqlDbType, dataRow(dataCol))
				hasRowKeyColumns = True
			End If
		Next

		Dim processedColumns As HashSet(Of String) = New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
		For Each column As DataColumn In dataRow.Table.Columns
			Dim paramName = ParameterNameOf(column.ColumnName)
			If processedColumns.Add(paramName) Then
				If cmd.Parameters.Contains(paramName) Then
					With cmd.Parameters(paramName)
						.Value = GetMappedValue(.SqlDbType, dataRow(column))
					End With
				End If
				' When no key column matched, the exists command falls back to every row column
				' that has a parameter of the same name.
				If Not hasRowKeyColumns AndAlso existsCmd.Parameters.Contains(paramName) Then
					With existsCmd.Parameters(paramName)
						.Value = GetMappedValue(.SqlDbType, dataRow(column))
					End With
				End If
			End If
		Next
		Try
			Dim rowCount As Integer
			If existsCmd Is Nothing Then
				rowCount = 0
			Else
				TraceCommandAndParameters(existsCmd)
				' The exists query opens the connection itself if it is not open yet.
				If existsCmd.Connection.State <> ConnectionState.Open Then existsCmd.Connection.Open()
				rowCount = CInt(existsCmd.ExecuteScalar())
			End If
			' The insert runs only when the exists count is 0; a nonzero count, or an insert
			' rowcount of 0 or -1, ends in a ClientInsertServerInsert conflict.
			If rowCount = 0 Then
				TraceCommandAndParameters(cmd)

				Dim iRowCount As Integer = cmd.ExecuteNonQuery
				' Here conflict is still Nothing, which tells the caller the insert succeeded.
				If -1 <> iRowCount AndAlso iRowCount <> 0 Then Return conflict
			End If
			conflict = ProcessConflict(tableMetadata, dataRow)
			conflict.SyncStage = SyncStage.ApplyingInserts
			conflict.ConflictType = ConflictType.ClientInsertServerInsert
		Catch sqlEx As SqlException
			' This path skips ProcessConflict and instead returns the table name and a copy of
			' every insert parameter as QueryParameter objects.
			Dim conflictWithParameters As New SyncConflictWithParameters
			conflict = conflictWithParameters

			conflict.ConflictType = ConflictType.ErrorsOccurred
			conflict.SyncStage = SyncStage.ApplyingInserts
			conflictWithParameters.TableName = tableMetadata.TableName
			conflictWithParameters.Parameters = (From p As SqlParameter In cmd.Parameters Select New QueryParameter(p)).ToArray

			[error] = sqlEx
		End Try
		Return conflict
	End Function

	''' <summary>
	''' Builds the statements that create the bulk update table and update the target table from it.
	''' </summary>
	Private Function CreateSqlStatements(ByVal sourceData As DataTable) As SqlStatements
		Dim hasColumn As Boolean
		Dim sourceColumns As HashSet(Of String)
		Dim createSql As New StringBuilder()
		Dim setSql As New StringBuilder()
		Dim whereSql As New StringBuilder()
		Dim joinSql As New StringBuilder()
		createSql.Append("Create table ")
		createSql.Append(FormatDatabaseObjectName(BULK_UPDATE_TABLE_NAME))
		createSql.Append("("c)
		' Source column names are matched case-insensitively against the schema columns.
		sourceColumns = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
		Dim schemaColumn As SqlInfoSchemaColumn
		Dim isKey As Boolean
		Dim columnName As String
		Dim compareExpr As String
		Dim defaultValue As String
		Dim updateSql As StringBuilder

		For Each column As DataColumn In sourceData.Columns
			sourceColumns.Add(column.ColumnName)
		Next

		hasColumn = False
		For i As Integer = 0 To _tableColumnsCache.Count - 1
			schemaColumn = _tableColumnsCache.ElementAtOrDefault(i)
			' A schema column is included when the source has it; the first schema column is
			' always included, even if the source lacks it.
			If sourceColumns.Contains(schemaColumn.ColumnName) OrElse i <= 0 Then
				If hasColumn Then
					createSql.Append(","c)
				Else
					hasColumn = True
				End If
				columnName = FormatDatabaseObjectName(schemaColumn.ColumnName)
				createSql.Append(columnName)
				createSql.Append(" "c)
				createSql.Append(schemaColumn.CreateType)
				' Key columns become the join condition between target t and staging s, and every
				' other column goes into the SET list.
				isKey = currentInfo.IsKeyColumn(schemaColumn.ColumnName)
				If isKey Then
					If joinSql.Length > 0 Then
						joinSql.Append(" and ")
					End If
					joinSql.Append("t.")
					joinSql.Append(columnName)
					joinSql.Append("=s.")
					joinSql.Append(columnName)
				Else
					If setSql.Length > 0 Then
						setSql.Append(","c)
					End If
					setSql.Append("t.")
					setSql.Append(columnName)
					setSql.Append("=s.")
					setSql.Append(columnName)
					' Large or non-comparable types are still copied by SET but are left out of
					' the change test in WHERE.
					If schemaColumn.SqlDbType <> SqlDbType.Image AndAlso schemaColumn.SqlDbType <> SqlDbType.NText AndAlso schemaColumn.SqlDbType <> SqlDbType.Text AndAlso schemaColumn.SqlDbType <> SqlDbType.Xml AndAlso schemaColumn.SqlDbType <> SqlDbType.Variant AndAlso schemaColumn.SqlDbType <> SqlDbType.Structured Then
						' Required columns are compared directly; nullable ones are wrapped in
						' ISNULL with a type default, so a nullable int named Qty becomes
						' ISNULL(t.Qty,0)<>ISNULL(s.Qty,0), using the formatted name, and NULL and
						' 0 count as equal.
						If schemaColumn.IsRequired Then
							compareExpr = "%%." & columnName
						Else
							Select Case schemaColumn.SqlDbType
								Case SqlDbType.UniqueIdentifier
									defaultValue = "'" & Guid.Empty.ToString("D") & "'"
								Case SqlDbType.BigInt, SqlDbType.Bit, SqlDbType.Decimal, SqlDbType.Float, SqlDbType.Int, SqlDbType.Money, SqlDbType.Real, SqlDbType.SmallInt, SqlDbType.SmallMoney, SqlDbType.TinyInt
									defaultValue = "0"
								Case SqlDbType.DateTime, SqlDbType.SmallDateTime
									defaultValue = "'1900-01-01'"
								Case Else
									defaultValue = "''"
							End Select
							compareExpr = "ISNULL(%%." & columnName & "," & defaultValue & ")"
						End If
						' The tests are joined by OR, so only rows where at least one compared
						' column differs get updated.
						If whereSql.Length > 0 Then
							whereSql.Append(" or ")
						End If
						whereSql.Append(compareExpr.Replace("%%", "t"))
						whereSql.Append("<>")
						whereSql.Append(compareExpr.Replace("%%", "s"))
					End If
				End If
			End If
		Next

		' With no key columns or no non-key columns no statements can be built, so the method
		' returns Nothing; the closing parenthesis is added only on the success path.
		If setSql.Length > 0 AndAlso joinSql.Length > 0 Then
			updateSql = New StringBuilder()
			updateSql.Append("Update t SET ")
			updateSql.Append(setSql.ToString())
			updateSql.Append(" From ")
			updateSql.Append(FormatDatabaseObjectName(_tableColumnsCache.TableName))
			updateSql.Append(" As t inner join ")
			updateSql.Append(FormatDatabaseObjectName(BULK_UPDATE_TABLE_NAME))
			updateSql.Append(" As s on ")
			updateSql.Append(joinSql.ToString())
			If whereSql.Length > 0 Then
				updateSql.Append(" Where ")
				updateSql.Append(whereSql.ToString())
			End If
			createSql.Append(")"c)
			Return New SqlStatements With {.CreateTable = createSql.ToString(), .UpdateTable = updateSql.ToString()}
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Loads the ids of all rows of the table into the table's hash set.
	''' </summary>
	Private Sub PopulateCache(ByVal tableInfo As TableInfo)
		' Without exactly one key column the hash is cleared, and existence checks go back to the
		' database.
		If _rowKeyColumnsCache Is Nothing OrElse _rowKeyColumnsCache.Length <> 1 Then
			tableInfo.Hash = Nothing
		Else
			' An existing hash is kept and added to rather than replaced.
			If tableInfo.Hash Is Nothing Then
				tableInfo.Hash = New HashSet(Of Guid)()
			End If
			Using cmd As SqlCommand = CreateTransactionCommand()
				cmd.CommandText = "select " & _rowKeyColumnsCache(0) & " from " & tableInfo.TableName
				Using reader As SqlDataReader = cmd.ExecuteReader()
					While reader.Read()
						' The key column is read as a Guid, matching the DirectCast in
						' CheckIfRowExists.
						tableInfo.Hash.Add(reader.GetGuid(0))
					End While
				End Using
			End Using
		End If
	End Sub

	''' <summary>
	''' Collects the record count of the table and, for large change sets, caches the ids of its rows.
	''' </summary>
	Private Function CacheIds(ByVal tableName As String, ByVal dt As DataTable) As TableInfo
		Dim info As TableInfo
		Dim changedRows As Integer
		Dim startTime As DateTime = DateTime.Now
		info = Nothing
		' Caching applies only to tables with a single key column; other tables get no TableInfo.
		If _rowKeyColumnsCache Is Nothing OrElse _rowKeyColumnsCache.Length <> 1 Then
			Return Nothing
		End If
		' The changed-row count excludes deleted rows; for example, 120 rows with 20 deleted gives
		' 100.
		changedRows = dt.Rows.Count
		Dim elapsed As Double
		Using deletedRows As New DataView(dt, "", "", DataViewRowState.Deleted)
			changedRows = changedRows - deletedRows.Count
		End Using
		' The table's row count is fetched without locks, and only for more than 10 changes or for
		' tables whose names end in "Fields".
		If changedRows > 10 OrElse tableName.EndsWith("Fields", StringComparison.OrdinalIgnoreCase) Then
			info = New TableInfo()
			info.TableName = tableName
			Using cmd As SqlCommand = CreateTransactionCommand()
				cmd.CommandText = "Select count(*) from " & tableName & " with (nolock)"
				info.TotalRecords = CInt(cmd.ExecuteScalar())
			End Using
		End If
		' Keys are loaded only for more than 100 changes when the table holds fewer than ten times
		' that many rows; for example, 200 changes with 1,500 records gives 1500 < 2000, so keys
		' are cached, while 2,500 records would not be.
		If changedRows > 100 AndAlso info IsNot Nothing AndAlso Not info.HashPopulated AndAlso info.TotalRecords < changedRows * 10 Then
			info.HashPopulated = True
			PopulateCache(info)
		End If
		elapsed = Now.Subtract(startTime).TotalSeconds
		' Only runs over two seconds are logged, with 0 records when no TableInfo was built.
		If elapsed > 2 Then
			Dim totalRecords As Integer
			If info IsNot Nothing Then
				totalRecords = info.TotalRecords
			Else
				totalRecords = 0
			End If
			GCF.LogService.LogInformation("Cached IDs - table {0}, {1:#,##0} records, {2:#.00}s", tableName, totalRecords, elapsed)
		End If
		Return info
	End Function

End Class
