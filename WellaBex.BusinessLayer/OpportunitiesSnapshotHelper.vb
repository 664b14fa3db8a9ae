' Refreshes the opportunity extension table from the custom opportunity detail fields.
' PrepareFieldsLogic fills sourceFields and allFields in step, so index i in both lists, and in
' oneDbRow, refers to the same field. DoCoreWork either leaves the filling to the database through
' PopulateExtFieldsOnSql, or loads every detail value into allData and writes one row per
' opportunity. allDataIndex counts the written records, so GetCurrentState can report progress
' while the refresh runs.
Imports System.Collections.Generic
Imports System.Linq
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.DataLayer

Public Class OpportunitiesSnapshotHelper
	Inherits SnapshotHelperBase(Of OpportunitiesSnapshotHelper)

	''' <summary>
	''' Maps opportunity id to field id to value; it is rebuilt on each DoCoreWork run and also
	''' serves as the progress denominator.
	''' </summary>
	Private allData As Dictionary(Of Guid, Dictionary(Of Guid, FieldValue)) = New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))()
	Private allDataIndex As Integer

	Public Shared Function GetCustomFields() As DatabaseFieldInfo()
		Return GetCustomFieldsBase(New Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))(AddressOf PrepareFieldsLogic))
	End Function

	Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
		Return AddressOf PrepareFieldsLogic
	End Function

	Private Shared Sub PrepareFieldsLogic(sourceFields As List(Of IFieldInfo), allFields As List(Of DatabaseFieldInfo))
		' Both lists are cleared and refilled in the same loop, which keeps their indexes aligned
		' for DoCoreWork.
		sourceFields.Clear()
		allFields.Clear()

		Dim dbFieldInfo As DatabaseFieldInfo
		For Each fld As OpportunityDetailFieldInfo In GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
			dbFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fld.DetailFieldId, fld.Name, fld.DataType, fld.DataFormat, fld.DropDownValueList)
			sourceFields.Add(fld)
			allFields.Add(dbFieldInfo)
		Next
	End Sub

	Protected Overrides ReadOnly Property TableName As String
		Get
			Return "Opportunities"
		End Get
	End Property

	Protected Overrides ReadOnly Property Ext As String
		Get
			Return "Ext"
		End Get
	End Property

	Protected Overrides ReadOnly Property PkFieldName As String
		Get
			Return "OpportunityID"
		End Get
	End Property

	Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
		' An empty map means loading has not finished yet (or nothing was loaded), so progress is
		' reported as -1.
		If allData Is Nothing OrElse allData.Count = 0 Then
			percentCompleted = -1
			Return "Checking Opportunities cache"
		End If

		' Uses floating division before CInt, so 1 of 3 gives 33 and 2 of 3 gives 67; Math.Min
		' caps the value at 100.
		percentCompleted = CInt(Math.Min(allDataIndex*100/allData.Count, 100))
		Return String.Format(String.Format("Refreshing Opportunities cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
	End Function

	Public Overrides Sub DoCreateExtensionTable(createPars As CreateTableParameters)
		CreateExtensionTable(createPars, "", "", "", Nothing)
	End Sub

	Protected Overrides Sub DoCoreWork(objectIds() As Guid, newObjectIds() As Guid)
		' When custom fields are native, no extension table is kept and the method returns at
		' once.
		If ConnectionManager.CustomFieldsNative Then
			Return
		End If

		allData.Clear()
		allDataIndex = 0

		Dim sqlParentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
		' The database does the extraction itself only for a full refresh (no parent-id filter) on
		' a database that supports views; otherwise the values are gathered in memory here.
		Dim shouldExtract As Boolean = (sqlParentIds Is Nothing) AndAlso DatabaseHelper.DbFactory.SupportsViews

		If Not shouldExtract Then
			Dim fieldList As OpportunityDetailFieldList = GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
			Using dr As New SafeExclusiveDataReader(TOpportunityDetailData.SelectAll(sqlParentIds))
				While dr.Read
					Dim data As OpportunityDetailData = OpportunityDetailData.GetOpportunityDetailData(dr, fieldList)
					' Rows are filtered again in memory, so only opportunities in sqlParentIds are
					' kept when a set is given.
					If sqlParentIds Is Nothing OrElse sqlParentIds.Contains(data.OpportunityId) Then
						Dim oneRow As Dictionary(Of Guid, FieldValue)
						If allData.ContainsKey(data.OpportunityId) Then
							oneRow = allData(data.OpportunityId)
						Else
							oneRow = New Dictionary(Of Guid, FieldValue)()
							allData.Add(data.OpportunityId, oneRow)
						End If
						' A later row for the same opportunity and field overwrites the earlier
						' value.
						oneRow(data.FieldId) = data.Value
					End If
				End While
			End Using
			' Every requested object gets an entry even without detail rows, so its extension row
			' is still written, with every field null.
			If objectIds IsNot Nothing Then
				For Each objId In objectIds
					If Not allData.ContainsKey(objId) Then
						allData.Add(objId, New Dictionary(Of Guid, FieldValue)())
					End If
				Next
			End If
		End If

		' One slot per field, reused for every record; each record sets both LegacyValue and
		' DataValue in every branch, so no value carries over from the previous record.
		Dim oneDbRow(allFields.Count - 1) As DatabaseFieldAndValue
		For i As Integer = 0 To allFields.Count - 1
			Dim dbResult As New DatabaseFieldAndValue()
			dbResult.FieldInfo = allFields(i)
			oneDbRow(i) = dbResult
		Next

		Using dbInstance.CreateIgnoreErrorScope(Nothing)
			' Only a full refresh (objectIds Nothing) makes the call without a record key; the SQL
			' extraction follows it in that case only.
			If objectIds Is Nothing Then
				dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, oneDbRow, False, False)
				If shouldExtract Then
					PopulateExtFieldsOnSql(oneDbRow)
				End If
			End If

			If Not shouldExtract Then

				For Each oneRecord In allData
					allDataIndex += 1
					' Empty keys are skipped but were already counted, so progress still reaches
					' 100 percent.
					If (oneRecord.Key = Guid.Empty) Then
						Continue For
					End If

					For i2 As Integer = 0 To allFields.Count - 1
						Dim dbResult = oneDbRow(i2)
						Dim fieldId As Guid = sourceFields(i2).FieldId
						If oneRecord.Value.ContainsKey(fieldId) Then
							Dim val As FieldValue = oneRecord.Value(fieldId)
							Dim fieldType As String = sourceFields(i2).FieldType
							Dim selectedId As Guid = sourceFields(i2).FieldId

							' Hierarchical fields store readable hierarchical text as the legacy
							' value and the raw id string as the data value.
							If fieldType = "HierarchicalMultiSelect" Then
								dbResult.LegacyValue = UserFieldsHelper.GetHierarchicalText(selectedId, val.Data, Nothing)
								dbResult.DataValue = val.Data
							ElseIf (ConnectionManager.CustomFieldsExplicit) Then
								dbResult.DataValue = UserFieldsHelper.GetObjValue(fieldType, val, selectedId)
								If dbResult.DataValue Is Nothing Then
									dbResult.LegacyValue = ""
								Else
									dbResult.LegacyValue = UserFieldsHelper.GetDbValue(fieldType, dbResult.DataValue.ToString())
								End If
							Else
								dbResult.LegacyValue = val.Data
								dbResult.DataValue = UserFieldsHelper.GetObjValue(fieldType, val.Data, selectedId)
							End If
						Else
							dbResult.LegacyValue = Nothing
							dbResult.DataValue = Nothing
						End If
						oneDbRow(i2) = dbResult
					Next

					' The flag passes true when this is a full refresh, together with the list of
					' new ids.
					dbInstance.UpdateExtensionTable(oneRecord.Key, TableName, Ext, PkFieldName, oneDbRow, objectIds Is Nothing, newObjectIds)
				Next
			End If
		End Using

	End Sub

End Class
