' These routines build and refresh an extension table holding campaign custom field values.
' PrepareFieldsLogic fills two index-aligned lists, sourceFields and allFields, with one entry per
' campaign detail field. DoCoreWork relies on that alignment when it pairs field ids with output
' columns. DoCoreWork groups detail rows in allData by campaign id and then field id, and writes
' one extension row per campaign through dbInstance.UpdateExtensionTable. GetCurrentState reads
' allData and allDataIndex to report progress, which is why both are reset at the start of each
' run.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.Wcf.IData
Imports Csla.Data

Public Class CampaignSnapshotHelper
	Inherits SnapshotHelperBase(Of CampaignSnapshotHelper)

	'Next are fields used as temporary buffers by CoreWork function. Make sure to clear them before passing control to the central logic.
	Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))
	Private allDataIndex As Integer

	Public Shared Function GetCustomFields() As DatabaseFieldInfo()
		Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
	End Function

	Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
		Return AddressOf PrepareFieldsLogic
	End Function


	''' <summary>
	''' Both lists are cleared first, so repeated calls do not duplicate entries, and entry n in one
	''' matches entry n in the other.
	''' </summary>
	Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
		sourceFields.Clear()
		allFields.Clear()

		'Adding Detail Fields
		For Each field As ObjectDetailFieldInfo In GlobalCache.Instance.GetCampaignDetailFieldList(False)
			Dim fi As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(field.DetailFieldId, field.Name, field.DataType, field.DataFormat, field.DropDownValueList)
			sourceFields.Add(field)
			allFields.Add(fi)
		Next
	End Sub

	Protected Overrides ReadOnly Property TableName As String
		Get
			Return "Campaigns"
		End Get
	End Property

	Protected Overrides ReadOnly Property Ext As String
		Get
			Return "Ext"
		End Get
	End Property

	Protected Overrides ReadOnly Property PkFieldName As String
		Get
			Return "CampaignID"
		End Get
	End Property

	Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
		If allData Is Nothing OrElse allData.Count = 0 Then
			percentCompleted = -1
			Return "Checking Campaigns cache"
		Else
			' Example: 250 campaigns done out of 1000 gives 250*100/1000 = 25 percent. The result
			' is capped at 100.
			percentCompleted = CInt(Math.Min(allDataIndex * 100 / allData.Count, 100))
			Return String.Format(String.Format("Refreshing Campaigns cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
		End If
	End Function

	Public Overrides Sub DoCreateExtensionTable(ByVal pars As CreateTableParameters)
		CreateExtensionTable(pars, "", "", "", Nothing)
	End Sub

	Friend Shared Function SelectDetailData(ByVal parentIds As IEnumerable(Of Guid)) As ExclusiveDataReader
		Return TObjectDetailData.SelectAll(parentIds, "Campaigns", "CampaignID", ObjectTypeID.CampaignID)
	End Function

	Protected Overrides Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
		' In native custom-field mode no extension table is maintained.
		If ConnectionManager.CustomFieldsNative Then Return
		allData.Clear()
		allDataIndex = 0

		Dim parentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
		' Records are processed one by one when specific parent ids are given or the database
		' lacks views. Otherwise the values are filled in SQL.
		Dim updateDetails As Boolean = parentIds IsNot Nothing OrElse Not DatabaseHelper.DbFactory.SupportsViews

		Dim getMultiDataInSql As Boolean = Not updateDetails

		If updateDetails Then
			Dim detailFieldList As ObjectDetailFieldList = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.CampaignID)

			Using dr As New SafeExclusiveDataReader(SelectDetailData(parentIds))
				Do While dr.Read
					Dim detailData As ObjectDetailData = ObjectDetailData.GetObjectDetailData(dr, detailFieldList)

					' With no parent-id filter, every returned row is kept.
					If parentIds Is Nothing OrElse parentIds.Contains(detailData.ParentID) Then
						Dim cfHash As Dictionary(Of Guid, FieldValue)
						If allData.ContainsKey(detailData.ParentID) Then
							cfHash = allData(detailData.ParentID)
						Else
							cfHash = New Dictionary(Of Guid, FieldValue)
							allData.Add(detailData.ParentID, cfHash)
						End If
						' If two rows carry the same field for one campaign, the later row wins.
						cfHash(detailData.FieldId) = detailData.Value
					End If
				Loop
			End Using

			If objectIds IsNot Nothing Then
				For Each objId As Guid In objectIds
					' Requested campaigns with no detail rows still get an entry, so their
					' extension row is written with every field empty.
					If Not allData.ContainsKey(objId) Then allData.Add(objId, New Dictionary(Of Guid, FieldValue))
				Next
			End If

		End If


		' One entry per field is built once and reused for every campaign, and its values are
		' overwritten on each pass.
		Dim allFvs(allFields.Count - 1) As DatabaseFieldAndValue
		For n As Integer = 0 To allFields.Count - 1
			Dim fv As New DatabaseFieldAndValue
			fv.FieldInfo = allFields(n)
			allFvs(n) = fv
		Next

		Using ignoreErrorScope As IDisposable = dbInstance.CreateIgnoreErrorScope(Nothing)
			' A missing id list means a full rebuild: a bulk insert comes first, then SQL-side
			' population when the SQL path is chosen.
			If objectIds Is Nothing Then
				'Big Insert
				dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, allFvs, False, False)
				If getMultiDataInSql Then PopulateExtFieldsOnSql(allFvs)
			End If

			If Not getMultiDataInSql Then

				For Each cfHashKeyValue As KeyValuePair(Of Guid, Dictionary(Of Guid, FieldValue)) In allData
					allDataIndex += 1		'Feedback for GetCurrentState

					Dim parentId As Guid = cfHashKeyValue.Key
					Dim cfHash = cfHashKeyValue.Value
					' Rows keyed by the empty id are skipped.
					If parentId = Guid.Empty Then Continue For

					For n As Integer = 0 To allFields.Count - 1
						Dim fv As DatabaseFieldAndValue = allFvs(n)
						Dim fieldId = sourceFields(n).FieldId
						Dim storedValue As FieldValue
						If cfHash.ContainsKey(fieldId) Then
							storedValue = cfHash(fieldId)
							Dim dataType As String = sourceFields(n).FieldType
							Dim fieldRefId As Guid = sourceFields(n).FieldId
							' Hierarchical multi-selects keep the raw data and also store its text
							' form. Explicit mode derives the legacy text from the typed value.
							' Otherwise the raw data is the legacy value and is parsed into a
							' typed one.
							If dataType = "HierarchicalMultiSelect" Then
								fv.LegacyValue = UserFieldsHelper.GetHierarchicalText(fieldRefId, storedValue.Data, Nothing)
								fv.DataValue = storedValue.Data
							ElseIf ConnectionManager.CustomFieldsExplicit Then
								fv.DataValue = UserFieldsHelper.GetObjValue(dataType, storedValue, fieldRefId)
								If fv.DataValue Is Nothing Then
									fv.LegacyValue = ""
								Else
									fv.LegacyValue = UserFieldsHelper.GetDbValue(dataType, fv.DataValue.ToString)
								End If
							Else
								fv.LegacyValue = storedValue.Data
								fv.DataValue = UserFieldsHelper.GetObjValue(dataType, storedValue.Data, fieldRefId)
							End If
						Else
							'No Value
							fv.LegacyValue = Nothing
							fv.DataValue = Nothing
						End If

						' Stores the updated entry back into the array that UpdateExtensionTable
						' reads.
						allFvs(n) = fv
					Next

					' Tells the writer whether this is a full rebuild, and passes along the ids of
					' newly created campaigns.
					dbInstance.UpdateExtensionTable(cfHashKeyValue.Key, TableName, Ext, PkFieldName, allFvs, objectIds Is Nothing, newObjectIds)
				Next
			End If

		End Using
	End Sub

End Class
