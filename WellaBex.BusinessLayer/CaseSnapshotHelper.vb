' Copies case custom-field values from normalized per-field detail rows into a per-case extension
' table. PrepareFieldsLogic builds the paired field lists, and DoCoreWork uses them. It reads
' detail rows into allData, grouped by case and then by field. For each case it fills one
' DatabaseFieldAndValue per field and writes the row with UpdateExtensionTable. While that loop
' runs, GetCurrentState reads allData and allDataIndex to report progress. Nothing is done when
' custom fields are native, and a full refresh on a database that supports views is filled on the
' server instead.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

Public Class CaseSnapshotHelper
    Inherits SnapshotHelperBase(Of CaseSnapshotHelper)

    ''' <summary>
    ''' Maps case ID to a map of detail field ID to value; allDataIndex counts the cases handled so
    ''' far and is read by GetCurrentState.
    ''' </summary>
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))
    Private allDataIndex As Integer

#Region " Base Class Members/Overrides "

    Public Shared Function GetCustomFields() As DAL.DatabaseFieldInfo()
        Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
    End Function

    Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DAL.DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    ''' <summary>
    ''' Both lists are cleared and refilled in the same loop, so sourceFields(i) and allFields(i)
    ''' always describe the same case detail field; DoCoreWork depends on this index pairing when it
    ''' reads sourceFields(index) for dvfav(index).
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DAL.DatabaseFieldInfo))
        sourceFields.Clear()
        allFields.Clear()

        For Each fieldInfo As ObjectDetailFieldInfo In GlobalCache.Instance.GetCaseDetailFieldList(False)

            Dim dfi = UserFieldsHelper.CreateDatabaseFieldInfo(fieldInfo.DetailFieldId, fieldInfo.Name, fieldInfo.DataType, fieldInfo.DataFormat, fieldInfo.DropDownValueList)
            sourceFields.Add(fieldInfo)
            allFields.Add(dfi)

        Next
    End Sub

    ''' <summary>
    ''' These three values are passed to every UpdateExtensionTable call as the base table, the
    ''' extension suffix and the key column.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Cases"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property

    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "CaseID"
        End Get
    End Property

    ''' <summary>
    ''' A percentCompleted of -1 means no progress can be given yet, because allData is still empty
    ''' at the start of a run.
    ''' </summary>
    Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Cases cache"
        Else
            ' Example: after 250 of 1,000 cases this gives 25; Math.Min keeps the result at 100 or
            ' below.
            percentCompleted = CInt(Math.Min(allDataIndex * 100 / allData.Count, 100))
            Return String.Format($"Refreshing Cases cache; {allDataIndex:#,##0} records completed out of {allData.Count:#,##0}")
        End If
    End Function

    Public Overrides Sub DoCreateExtensionTable(ByVal pars As DataLayer.CreateTableParameters)
        CreateExtensionTable(pars)
    End Sub

    Friend Shared Function SelectDetailData(ByVal parentIds As IEnumerable(Of Guid)) As DataLayer.ExclusiveDataReader
        Return TObjectDetailData.SelectAll(parentIds, "Cases", "CaseId", ObjectTypeID.CaseID)
    End Function

    ''' <summary>
    ''' A Nothing objectIds means a full refresh of every case; newObjectIds is only passed through
    ''' to UpdateExtensionTable.
    ''' </summary>
    Protected Overrides Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
        If ConnectionManager.CustomFieldsNative Then
            Return
        End If

        ' Reset so that rows and progress from an earlier run are not carried into this one.
        allData.Clear()
        allDataIndex = 0

        Dim parentIds = GetParentIds(objectIds, newObjectIds)
        ' The optimized path is taken only for a full refresh when views are supported; allData
        ' then stays empty and values are filled on the server.
        Dim optimized = parentIds Is Nothing AndAlso DatabaseHelper.DbFactory.SupportsViews

        If Not optimized Then
            Dim fieldList = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.CaseID)

            ' populate allData with normalized table values (ordered by parent ID)
            Using dr = New SafeExclusiveDataReader(SelectDetailData(parentIds))
                While dr.Read
                    Dim detailData = ObjectDetailData.GetObjectDetailData(dr, fieldList)

                    ' Rows for cases outside parentIds are skipped; with no parentIds every row is
                    ' kept. If one case has two rows for the same field, the later row wins.
                    If parentIds Is Nothing OrElse parentIds.Contains(detailData.ParentID) Then
                        Dim dict As Dictionary(Of Guid, FieldValue)
                        If allData.ContainsKey(detailData.ParentID) Then
                            dict = allData(detailData.ParentID)
                        Else
                            dict = New Dictionary(Of Guid, FieldValue)
                            allData.Add(detailData.ParentID, dict)
                        End If
                        dict(detailData.FieldId) = detailData.Value
                    End If
                End While
            End Using
            ' Listed cases with no detail rows get an empty map, so the loop below still writes a
            ' row for them with every value set to Nothing.
            If objectIds IsNot Nothing Then
                ' make sure newly added cases are reset
                For Each objectId As Guid In objectIds
                    If Not allData.ContainsKey(objectId) Then
                        allData.Add(objectId, New Dictionary(Of Guid, FieldValue))
                    End If
                Next
            End If
        End If

        ' One entry per field, created once and overwritten for each case; the same array goes to
        ' every UpdateExtensionTable call.
        Dim dvfav(allFields.Count - 1) As DatabaseFieldAndValue
        For index = 0 To allFields.Count - 1
            Dim fieldAndValue As New DatabaseFieldAndValue
            fieldAndValue.FieldInfo = allFields(index)
            dvfav(index) = fieldAndValue
        Next index

        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' Make sure that we have at least an empty row for every record in the dbo.Cases table
            If objectIds Is Nothing Then
                ' For a full refresh, this first call with a Nothing key runs before any per-case
                ' writes.
                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, dvfav, False, False)
                If optimized Then
                    ' populate extension child tables and remove "Extension" column on Cases from dvfav
                    PopulateExtFieldsOnSql(dvfav)
                End If
            End If

            ' Nothing is left to write per case here, since the optimized path filled no allData.
            If optimized Then
                Return
            End If

            For Each objectItem As KeyValuePair(Of Guid, Dictionary(Of Guid, FieldValue)) In allData
                ' The counter goes up before the empty-key check, so skipped entries still count
                ' toward progress.
                allDataIndex += 1

                If objectItem.Key = Guid.Empty Then
                    Continue For
                End If

                For index = 0 To allFields.Count - 1
                    Dim fieldAndValue = dvfav(index)
                    Dim mappedFieldInfo = CType(sourceFields(index), ICustomFieldRef)
                    Dim mappedFieldId = mappedFieldInfo.FieldId

                    If objectItem.Value.ContainsKey(mappedFieldId) Then
                        Dim mappedFieldValue = objectItem.Value(mappedFieldId)

                        ' assign the values
                        Dim fieldType As String = sourceFields(index).FieldType
                        ' For HierarchicalMultiSelect, LegacyValue is display text and DataValue
                        ' is the raw data. For other types, LegacyValue is the raw data and
                        ' DataValue is converted by GetObjValue, from the whole FieldValue in
                        ' explicit mode or only its Data otherwise.
                        Select Case fieldType
                            Case "HierarchicalMultiSelect"
                                fieldAndValue.LegacyValue = UserFieldsHelper.GetHierarchicalText(mappedFieldInfo.FieldId, mappedFieldValue.Data, Nothing)
                                fieldAndValue.DataValue = mappedFieldValue.Data
                            Case Else
                                fieldAndValue.LegacyValue = mappedFieldValue.Data
                                If ConnectionManager.CustomFieldsExplicit Then
                                    fieldAndValue.DataValue = UserFieldsHelper.GetObjValue(fieldType, mappedFieldValue, mappedFieldInfo.FieldId)
                                Else ' Legacy format
                                    fieldAndValue.DataValue = UserFieldsHelper.GetObjValue(fieldType, mappedFieldValue.Data, mappedFieldInfo.FieldId)
                                End If
                        End Select
                    Else
                        ' Cleared because dvfav is reused; otherwise the previous case's value for
                        ' this field would be written again.
                        fieldAndValue.LegacyValue = Nothing
                        fieldAndValue.DataValue = Nothing
                    End If

                    dvfav(index) = fieldAndValue
                Next

                dbInstance.UpdateExtensionTable(objectItem.Key, TableName, Ext, PkFieldName, dvfav, objectIds Is Nothing, newObjectIds)
            Next
        End Using
    End Sub

#End Region

End Class
