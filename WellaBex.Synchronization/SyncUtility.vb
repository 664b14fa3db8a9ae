' Helpers that prepare sync DataSets before they are sent and after they are received. The helpers
' cover reading and writing date or integer sync anchors, coercing each date column's DateTimeMode
' from its name, and clamping implausible dates. They also drop rows that are identical to rows
' already held in an origin DataSet. CoerceProperDateTimeMode runs first in both RestoreDateInfo
' and PrepareSendDataset, so the later filters and comparisons see consistently tagged dates.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Microsoft.Synchronization.Data
Imports System.Globalization

Public Class SyncUtility
	Public Shared ServerQueryTimeout As Integer = 120

	''' <summary>
	''' Limits anchor deserialization to Date and Integer payloads. Any other type raises
	''' SerializationException, which the GetXFromAnchor callers catch and turn into Nothing.
	''' </summary>
	Private NotInheritable Class AnchorBinder
		Inherits SerializationBinder

		Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
			If typeName = GetType(Date).FullName Then Return GetType(Date)
			If typeName = GetType(Integer).FullName Then Return GetType(Integer)
			Throw New SerializationException("Unexpected anchor type: " & typeName)
		End Function
	End Class

	''' <summary>
	''' Picks the id column as column 0 when there is no key, or as the single key column. Composite
	''' keys and non-Guid columns give Nothing.
	''' </summary>
	Public Shared Function GetRowID(ByVal r As DataRow) As Guid?
		Dim idColumn As DataColumn
		Dim pk As DataColumn() = r.Table.PrimaryKey
		Select Case pk.Length
			Case 0
				idColumn = r.Table.Columns(0)
			Case 1
				idColumn = pk(0)
			Case Else
				idColumn = Nothing
		End Select
		If idColumn IsNot Nothing AndAlso idColumn.DataType Is GetType(Guid) Then
			Return CType(r.Item(idColumn), Guid)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Null anchors, undeserializable bytes and non-Date payloads all end in Nothing rather than an
	''' exception.
	''' </summary>
	Public Shared Function GetDateFromAnchor(ByVal a As SyncAnchor) As DateTime?
		If Not a.IsNull() Then
			Try
				Using bStream As New MemoryStream(a.Anchor)
					Dim formatter As New BinaryFormatter()
					formatter.Binder = New AnchorBinder()
					Return CDate(formatter.Deserialize(bStream))
				End Using
			Catch
			End Try
		End If
		Return Nothing
	End Function

	Public Shared Function GetIntFromAnchor(ByVal a As SyncAnchor) As Integer?
		If Not a.IsNull() Then
			Try
				Using bStream As New MemoryStream(a.Anchor)
					Dim formatter As New BinaryFormatter()
					formatter.Binder = New AnchorBinder()
					Return CInt(formatter.Deserialize(bStream))
				End Using
			Catch
			End Try
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Counterpart of GetDateFromAnchor: the Date is binary-serialized, so it can be read back
	''' through AnchorBinder.
	''' </summary>
	Public Shared Function GetAnchorFromDate(ByVal dt As DateTime) As SyncAnchor
		Using bStream As New MemoryStream()
			Dim formatter As New BinaryFormatter()
			formatter.Serialize(bStream, dt)
			Return New SyncAnchor(bStream.ToArray())

		End Using
	End Function

	Public Shared Function ToDataViewCriteria(ByVal dt As Date) As String
		' Produces a "#...#" date literal in invariant format, as used in DataView RowFilter
		' expressions, so the filter does not depend on the current culture.
		Return String.Format(CultureInfo.InvariantCulture.DateTimeFormat, "#{0}#", dt)
	End Function

	''' <summary>
	''' DateTimeMode can be set directly only while the table has no rows. Otherwise the column is
	''' rebuilt with the target mode and each row's values are replayed, keeping its RowState. The
	''' rebuilt column ends up as the table's last column.
	''' </summary>
	Public Shared Sub CoerceProperDateTimeMode(ByVal dt As DataTable)
		' Changes are collected first because replacing a column while enumerating dt.Columns
		' would break the enumeration.
		Dim overrideTable As New Dictionary(Of DataColumn, DataSetDateTime)
		For Each c As DataColumn In dt.Columns
			If c.DataType Is GetType(Date) Then
				Dim targetDateTimeMode As DataSetDateTime = GetDatetimeMode(c)
				If targetDateTimeMode <> c.DateTimeMode Then
					overrideTable.Add(c, targetDateTimeMode)
				End If
			End If
		Next c
		For Each ov In overrideTable
			Dim dtc As DataColumn = ov.Key
			Dim targetDateTimeMode As DataSetDateTime = ov.Value
			If targetDateTimeMode <> dtc.DateTimeMode Then
				Dim retry As Boolean
				If dt.Rows.Count = 0 Then
					Try
						dtc.DateTimeMode = targetDateTimeMode
						retry = False
					Catch
						retry = True
					End Try
				Else
					retry = True
				End If
				If retry Then
					' Current and original values are captured, retagged to the target kind,
					' before the old column is renamed and later removed.
					Dim storedDates As New Dictionary(Of DataRow, Date)
					Dim storedOriginals As New Dictionary(Of DataRow, Date)
					For Each r As DataRow In dt.Rows
						If r.HasVersion(DataRowVersion.Original) AndAlso Not r.IsNull(dtc, DataRowVersion.Original) Then
							storedOriginals.Add(r, RetagKind(CDate(r.Item(dtc, DataRowVersion.Original)), targetDateTimeMode))
						End If
						If r.RowState <> DataRowState.Deleted AndAlso Not r.IsNull(dtc) Then
							Dim dv As DateTime = CDate(r.Item(dtc))
							Select Case targetDateTimeMode
								Case DataSetDateTime.Utc
									dv = Date.SpecifyKind(dv, DateTimeKind.Utc)
								Case DataSetDateTime.Local
									dv = Date.SpecifyKind(dv, DateTimeKind.Local)
								Case DataSetDateTime.Unspecified
									dv = Date.SpecifyKind(dv, DateTimeKind.Unspecified)
							End Select
							storedDates.Add(r, dv)
						End If
					Next r
					Dim newColumn As New DataColumn(dtc.ColumnName, dtc.DataType)
					newColumn.ColumnMapping = dtc.ColumnMapping
					' Renaming frees the original name for the new column, and the old column
					' stays until every row's values have been copied.
					dtc.ColumnName = dtc.ColumnName & "_delete"
					newColumn.DateTimeMode = targetDateTimeMode
					dt.Columns.Add(newColumn)
					' The replay runs over a fixed array of the rows instead of the live
					' collection.
					Dim rows(dt.Rows.Count - 1) As DataRow
					dt.Rows.CopyTo(rows, 0)
					For Each r As DataRow In rows
						Select Case r.RowState
							Case DataRowState.Unchanged
								If storedDates.ContainsKey(r) Then r.Item(newColumn) = storedDates(r)
								' Accepting after the write keeps an unchanged row unchanged.
								r.AcceptChanges()
							Case DataRowState.Modified
								' Modified rows are rebuilt in two steps. First the original is
								' restored and the retagged original date is written and accepted,
								' so it becomes the new column's original version. Then the
								' current values are edited back on top.
								Dim current As Object() = r.ItemArray
								r.RejectChanges()
								If storedOriginals.ContainsKey(r) Then r.Item(newColumn) = storedOriginals(r)
								r.AcceptChanges()
								r.BeginEdit()
								For Each col As DataColumn In dt.Columns
									' Read-only columns are skipped because writing them throws,
									' and only differing values are written.
									If col IsNot newColumn AndAlso Not col.ReadOnly AndAlso Not Object.Equals(r.Item(col), current(col.Ordinal)) Then
										r.Item(col) = current(col.Ordinal)
									End If
								Next
								If storedDates.ContainsKey(r) Then r.Item(newColumn) = storedDates(r)
								r.EndEdit()
								' If every current value equalled the original, the edit leaves
								' the row Unchanged, so it is forced back to Modified.
								If r.RowState = DataRowState.Unchanged Then r.SetModified()
							Case DataRowState.Deleted
								' A deleted row is undeleted to write its original date, accepted,
								' then deleted again, so it still reports Deleted.
								r.RejectChanges()
								If storedOriginals.ContainsKey(r) Then r.Item(newColumn) = storedOriginals(r)
								r.AcceptChanges()
								r.Delete()
							Case Else
								If storedDates.ContainsKey(r) Then r.Item(newColumn) = storedDates(r)
						End Select
					Next
					If dtc.DefaultValue Is DBNull.Value OrElse dtc.DefaultValue Is Nothing Then
						newColumn.DefaultValue = dtc.DefaultValue
					Else
						newColumn.DefaultValue = RetagKind(CDate(dtc.DefaultValue), targetDateTimeMode)
					End If
					' Constraints are copied only after the data replay, so ReadOnly does not
					' block the writes above.
					newColumn.AllowDBNull = dtc.AllowDBNull
					newColumn.ReadOnly = dtc.ReadOnly
					dt.Columns.Remove(dtc)
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Dates are clamped against the current UTC time with Kind dropped to Unspecified. With
	''' checkMinDays = 30, a LastEditDate later than now becomes now, and one older than 30 days
	''' becomes now minus 30 days. A checkMinDays of 0 or less disables the lower bound.
	''' </summary>
	Public Sub RestoreDateInfo(ByVal ds As DataSet, ByVal checkMinDays As Integer)
		If ds IsNot Nothing Then
			CoerceProperDateTimeMode(ds)
			For Each dt As DataTable In ds.Tables
				Dim baseDate As Date = Date.SpecifyKind(Date.UtcNow, DateTimeKind.Unspecified)
				If dt.Columns.Contains("LastEditDate") Then
					Dim minAllowed As Date = baseDate.AddDays(-checkMinDays)
					' The filter pre-selects rows newer than a day ago, and the loop then checks
					' the exact bound.
					Dim criteria As String = String.Format("LastEditDate>{0}", ToDataViewCriteria(baseDate.AddDays(-1)))
					If checkMinDays > 0 Then
						criteria &= String.Format(" Or LastEditDate<{0}", ToDataViewCriteria(minAllowed))
					End If
					Using dv As New DataView(dt, criteria, "", DataViewRowState.CurrentRows)
						' Loops run backwards because changing the filtered column can drop the
						' row out of the view, which shifts the rows after it.
						For c As Integer = dv.Count - 1 To 0 Step -1
							Dim ld As Date = Date.SpecifyKind(CDate(dv(c)("LastEditDate")), DateTimeKind.Unspecified)
							If ld > baseDate Then
								dv(c)("LastEditDate") = baseDate
							ElseIf checkMinDays > 0 AndAlso ld < minAllowed Then
								dv(c)("LastEditDate") = minAllowed
							End If
						Next
					End Using
				End If
				If dt.Columns.Contains("CreationDate") Then
					Using dv As New DataView(dt, String.Format("CreationDate>{0}", ToDataViewCriteria(baseDate.AddDays(-1))), "", DataViewRowState.CurrentRows)
						For c As Integer = dv.Count - 1 To 0 Step -1
							Dim ld As Date = Date.SpecifyKind(CDate(dv(c)("CreationDate")), DateTimeKind.Unspecified)
							If ld > baseDate Then
								dv(c)("CreationDate") = baseDate
							End If
						Next
					End Using
				End If
				For Each col As DataColumn In dt.Columns
					If col.DataType Is GetType(Date) Then
						Dim val As Object
						If col.AllowDBNull Then
							val = DBNull.Value
						Else
							val = New Date(1900, 1, 1)
						End If
						' Any date column value before 1850-01-01 or after January 1 of the
						' current year plus 150 becomes DBNull, or 1900-01-01 where nulls are not
						' allowed.
						Using dv As New DataView(dt, String.Format("{0}<{1} or {0}>{2}", col.ColumnName, ToDataViewCriteria(New Date(1850, 1, 1)), ToDataViewCriteria(New Date(Date.Today.Year + 150, 1, 1))), "", DataViewRowState.CurrentRows)
							For i As Integer = dv.Count - 1 To 0 Step -1
								dv(i)(col.ColumnName) = val
							Next
						End Using
					End If
				Next
			Next
		End If
	End Sub

	''' <summary>
	''' Only the Kind flag changes, and the ticks stay the same. For example, 10:00 Unspecified
	''' becomes 10:00 Utc, not a converted time.
	''' </summary>
	Private Shared Function RetagKind(ByVal value As Date, ByVal mode As DataSetDateTime) As Date
		Select Case mode
			Case DataSetDateTime.Utc
				Return Date.SpecifyKind(value, DateTimeKind.Utc)
			Case DataSetDateTime.Local
				Return Date.SpecifyKind(value, DateTimeKind.Local)
			Case DataSetDateTime.Unspecified
				Return Date.SpecifyKind(value, DateTimeKind.Unspecified)
		End Select
		Return value
	End Function

	Public Shared Sub CoerceProperDateTimeMode(ByVal ds As DataSet)
		For Each dt As DataTable In ds.Tables
			CoerceProperDateTimeMode(dt)
		Next
	End Sub

	''' <summary>
	''' The name match ignores case. Edit and creation stamps are UTC, schedule dates are Local, and
	''' everything else is Unspecified.
	''' </summary>
	Public Shared Function GetDatetimeMode(ByVal column As DataColumn) As DataSetDateTime
		Select Case column.ColumnName.ToUpperInvariant()
			Case "LASTEDITDATE", "CREATIONDATE"
				Return DataSetDateTime.Utc
			Case "STARTDATE", "DUEDATE", "COMPLETEDATE", "ENDDATE"
				Return DataSetDateTime.Local
			Case Else
				Return DataSetDateTime.Unspecified
		End Select
	End Function

	''' <summary>
	''' Rows of dt that match an origin row in every compared column are removed outright with
	''' Rows.Remove, not Delete, so they no longer appear in ds at all. Rows whose Guid id is in
	''' resendIds are kept even when identical.
	''' </summary>
	Public Sub PrepareSendDataset(ByVal ds As DataSet, ByVal resendIds As HashSet(Of Guid), ByVal ParamArray origins() As DataSet)
		If ds IsNot Nothing Then
			CoerceProperDateTimeMode(ds)
			For Each dt As DataTable In ds.Tables
				' Only tables with rows whose first column is a Guid take part, because that
				' column is used as the lookup key.
				If origins IsNot Nothing AndAlso origins.Length > 0 AndAlso dt.Rows.Count > 0 AndAlso dt.Columns.Count > 0 AndAlso dt.Columns(0).DataType Is GetType(Guid) Then
					For Each origin As DataSet In origins
						Dim targetTable As DataTable
						Dim columnMap As New Dictionary(Of Integer, Integer)
						If origin IsNot Nothing AndAlso origin.Tables.Contains(dt.TableName) AndAlso Not ClarityDataCacheSyncAgent.GetKnownNonEntities().Any(Function(x) String.Equals(dt.TableName, x, StringComparison.InvariantCultureIgnoreCase)) Then
							targetTable = origin.Tables(dt.TableName)
							If targetTable.Rows.Count = 0 OrElse targetTable.Columns.Count <> dt.Columns.Count Then
								targetTable = Nothing
							Else
								' Column 0 is the key and is skipped, as are the timestamp
								' columns. For dt columns [Id, Name, LastEditDate, Qty], columnMap
								' holds 1 and 3 mapped to the origin's ordinals for Name and Qty.
								' A missing name disqualifies the origin table.
								For i As Integer = 1 To dt.Columns.Count - 1
									Dim colName As String = dt.Columns(i).ColumnName
									Select Case colName
										Case "LastEditDate", "CreationDate"
											'skip
										Case Else
											Dim c As DataColumn = targetTable.Columns(colName)
											If c Is Nothing Then
												targetTable = Nothing
												Exit For
											Else
												columnMap.Add(i, c.Ordinal)
											End If
									End Select
								Next
							End If
							If targetTable IsNot Nothing Then
								' Rows.Find needs a primary key. If column 0 cannot become one,
								' for example because of duplicates, the check below rejects the
								' table.
								If targetTable.PrimaryKey Is Nothing OrElse targetTable.PrimaryKey.Length = 0 Then
									Try
										targetTable.PrimaryKey = New DataColumn() {targetTable.Columns(0)}
									Catch
										'no candidate for primary key
									End Try
								End If
							End If
							' The key must be exactly the origin's first column, matching the dt
							' column 0 value passed to Find.
							If targetTable IsNot Nothing AndAlso (targetTable.PrimaryKey.Length <> 1 OrElse targetTable.PrimaryKey(0) IsNot targetTable.Columns(0)) Then
								targetTable = Nothing
							End If
						Else
							targetTable = Nothing
						End If
						If targetTable IsNot Nothing Then
							Dim toDelete As New List(Of DataRow)
							' Matches are gathered in toDelete and removed after the loop, so the
							' Rows collection is not changed while it is being enumerated.
							For Each r As DataRow In dt.Rows
								Try
									If (r.RowState And DataRowState.Deleted) <> DataRowState.Deleted Then
										Dim allIdentical As Boolean = False
										If Not r.IsNull(0) Then
											Dim matching As DataRow = targetTable.Rows.Find(r(0))
											If matching IsNot Nothing Then
												Dim rItems As Object() = r.ItemArray
												Dim matchItems As Object() = matching.ItemArray
												Dim allIdentical2 As Boolean = True
												For Each pair As KeyValuePair(Of Integer, Integer) In columnMap
													' Object.Equals compares boxed values, so DBNull
													' only equals DBNull, and date values must agree in
													' ticks.
													If Not Object.Equals(rItems(pair.Key), matchItems(pair.Value)) Then
														allIdentical2 = False
														Exit For
													End If
												Next
												If allIdentical2 Then
													allIdentical = True
												End If
											End If
										End If
										If allIdentical Then
											Dim removeFromCache As Boolean = True
											If resendIds IsNot Nothing Then
												Dim id As Guid? = GetRowID(r)
												If id.HasValue AndAlso resendIds.Contains(id.Value) Then
													removeFromCache = False
												End If
											End If
											If removeFromCache Then
												toDelete.Add(r)
											End If
										End If
									End If
								Catch
								End Try
							Next
							For Each cacheRow As DataRow In toDelete
								dt.Rows.Remove(cacheRow)
							Next
						End If
					Next
				End If
			Next
		End If
	End Sub
End Class
