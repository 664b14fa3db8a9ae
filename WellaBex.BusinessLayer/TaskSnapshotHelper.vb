' Fills the Tasks extension table with one column per task custom field. Each task's custom values
' are copied from the detail-data rows into a typed column value and a legacy text value.
' PrepareFieldsLogic fills two parallel lists in the same order, and DoCoreWork reads sourceFields
' and allFields by a shared index, so the two lists must stay aligned. DoCoreWork first groups the
' detail rows per task in allData, then walks that map and writes one row per task through
' dbInstance.UpdateExtensionTable, advancing allDataIndex, which GetCurrentState turns into a
' progress figure. TaskSearchCriteria only carries search settings.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data
Imports System.Collections.Generic
Imports WellaBex.DAL

<Serializable()> _
Public Structure TaskSearchCriteria
    Public Property ViewName() As String
    Public Property UserIds() As Guid()
    Public Property LayoutName() As String
    Public Property DateRangeMin() As Nullable(Of Date)
    Public Property DateRangeMax() As Nullable(Of Date)
    Public Property TopRecords() As Integer
End Structure

Public Class TaskSnapshotHelper
    Inherits SnapshotHelperBase(Of TaskSnapshotHelper)

    ''' <summary>
    ''' Maps a task id to its values, keyed by custom field id. It is cleared and rebuilt at the
    ''' start of each DoCoreWork run.
    ''' </summary>
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))
    Private allDataIndex As Integer


    Shared Function GetCustomFields() As DAL.DatabaseFieldInfo()
        Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
    End Function

    Protected Overrides Function PrepareFieldDelegate() As System.Action(Of Generic.List(Of IFieldInfo), Generic.List(Of DAL.DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    ''' <summary>
    ''' Both lists are cleared and refilled in step, so entry i of sourceFields and entry i of
    ''' allFields describe the same custom field. DoCoreWork relies on this when it looks up the
    ''' field id by column index.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))

        sourceFields.Clear()
        allFields.Clear()

        For Each newField As ObjectDetailFieldInfo In GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.TaskID)
            Dim newDbField As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(newField.DetailFieldId, _
                                                                                               newField.Name, _
                                                                                               newField.DataType, _
                                                                                               newField.DataFormat, _
                                                                                               newField.DropDownValueList)
            sourceFields.Add(newField)
            allFields.Add(newDbField)
        Next

    End Sub


    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Tasks"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property

    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "TaskID"
        End Get
    End Property

    ''' <summary>
    ''' Reports -1 while allData is empty, which also stays true on the view path. Otherwise it
    ''' reports the loop position as a percentage capped at 100: for example, 250 of 1,000 tasks
    ''' gives 25.
    ''' </summary>
    Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return ("Checking Tasks cache")
        End If

        percentCompleted = CInt(Math.Min(allDataIndex * 100 / allData.Count, 100))
        ' The format #,##0 prints thousands separators with no decimals, so 1234 appears as
        ' "1,234".
        Return (String.Format(String.Format("Refreshing Tasks cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count)))
    End Function

    Public Overrides Sub DoCreateExtensionTable(ByVal createPars As DataLayer.CreateTableParameters)

        ' After the base class creates the extension table, databases that support views also get
        ' a restricted view, TaskListView, over TaskList. The view is outer-joined on ContactID
        ' and uses the where mask on AssignedToId and the current user id.
        MyBase.CreateExtensionTable(createPars, "", "", "", Nothing)

        If DataLayer.DatabaseHelper.DbFactory.SupportsViews Then
            Dim viewPars As New RestrictViewParameters
            viewPars.UserID = ConnectionManager.UserId
            viewPars.ObjectTypeID = ObjectTypeID.ContactID
            viewPars.JoinFieldName = "ContactID"
            viewPars.WhereMask = "v.AssignedToId=@UserId OR (%ACCESS%)"
            viewPars.JoinOuter = True
            dbInstance.CreateExtensionViewRestrict("TaskList", "TaskListView", viewPars)
        End If

    End Sub

    Friend Shared Function SelectDetailData(ByVal parentIds As IEnumerable(Of Guid)) As DataLayer.ExclusiveDataReader
        Return (TObjectDetailData.SelectAll(parentIds, "Tasks", "TaskID", ObjectTypeID.TaskID))
    End Function

    Protected Overrides Sub DoCoreWork(ByVal objectIds() As System.Guid, ByVal newObjectIds() As System.Guid)

        ' When CustomFieldsNative is set, no extension data is written at all.
        If ConnectionManager.CustomFieldsNative Then Exit Sub

        allData.Clear()
        allDataIndex = 0

        ' The check below treats a Nothing set as "no id filter". In that case, when the database
        ' supports views, values are filled by PopulateExtFieldsOnSql instead of task by task.
        Dim affectedParentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
        Dim useView As Boolean = ((affectedParentIds Is Nothing) AndAlso DataLayer.DatabaseHelper.DbFactory.SupportsViews)

        If Not useView Then

            ' get (only) the custom values

            Dim objectDetailFieldList As ObjectDetailFieldList = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.TaskID)

            ' Each detail row holds one task, field and value. Rows are grouped by ParentID, and a
            ' repeated field for the same task overwrites the earlier value through the indexer
            ' assignment.
            Using reader As New SafeExclusiveDataReader(SelectDetailData(affectedParentIds))

                While reader.Read()
                    Dim newValue As ObjectDetailData = ObjectDetailData.GetObjectDetailData(reader, objectDetailFieldList)
                    If affectedParentIds Is Nothing OrElse affectedParentIds.Contains(newValue.ParentID) Then
                        Dim parentDic As Dictionary(Of Guid, FieldValue)
                        If allData.ContainsKey(newValue.ParentID) Then
                            parentDic = allData.Item(newValue.ParentID)
                        Else
                            parentDic = New Dictionary(Of Guid, FieldValue)
                            allData.Add(newValue.ParentID, parentDic)
                        End If
                        parentDic(newValue.FieldId) = newValue.Value
                    End If
                End While
            End Using

            ' Requested tasks that have no detail rows still get an empty entry. Their extension
            ' row is then written with Nothing in every custom column.
            If Not objectIds Is Nothing Then
                For Each objectId As Guid In objectIds
                    If Not allData.ContainsKey(objectId) Then
                        allData.Add(objectId, New Dictionary(Of Guid, FieldValue))
                    End If
                Next
            End If

        End If

        Dim currentData() As DatabaseFieldAndValue
        Dim allFieldsIndex As Integer

        ' The array holds one DatabaseFieldAndValue per column, in allFields order, and is reused
        ' for every task. Each slot is overwritten before each UpdateExtensionTable call.
        ReDim currentData(allFields.Count - 1)

        For allFieldsIndex = 0 To allFields.Count - 1
            Dim pair As New DatabaseFieldAndValue
            pair.FieldInfo = allFields(allFieldsIndex)
            currentData(allFieldsIndex) = pair
        Next

        Using dbInstance.CreateIgnoreErrorScope(Nothing)

            ' With no id list (a full refresh), the table is first updated with a Nothing key. On
            ' the view path the values are then filled from SQL, and the per-task loop below is
            ' skipped.
            If objectIds Is Nothing Then

                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, currentData, False, False)

                If useView Then
                    PopulateExtFieldsOnSql(currentData)
                End If

            End If

            If Not useView Then
                For Each idData As KeyValuePair(Of Guid, Dictionary(Of Guid, FieldValue)) In allData

                    ' The counter is incremented before the empty-key skip, so progress still
                    ' reaches allData.Count.
                    allDataIndex += 1

                    If idData.Key = Guid.Empty Then
                        Continue For
                    End If

                    For allFieldsIndex = 0 To allFields.Count - 1

                        Dim parentUpdate As DatabaseFieldAndValue = currentData(allFieldsIndex)

                        Dim fieldId As Guid = sourceFields(allFieldsIndex).FieldId
                        Dim dataElement As FieldValue
                        If idData.Value.ContainsKey(fieldId) Then
                            dataElement = idData.Value.Item(fieldId)
                            Dim fieldType As String = sourceFields(allFieldsIndex).FieldType
                            Dim fieldGuid As Guid = sourceFields(allFieldsIndex).FieldId


                            ' There are three cases. A HierarchicalMultiSelect field keeps the raw
                            ' data and derives its display text. In explicit mode the typed value
                            ' is computed from the FieldValue and the legacy text from that value,
                            ' or "" when there is none. Otherwise the raw data is the legacy text
                            ' and the typed value is parsed from it.
                            If fieldType = "HierarchicalMultiSelect" Then
                                parentUpdate.LegacyValue = UserFieldsHelper.GetHierarchicalText(fieldGuid, dataElement.Data, Nothing)
                                parentUpdate.DataValue = dataElement.Data


                            ElseIf ConnectionManager.CustomFieldsExplicit Then


                                parentUpdate.DataValue = UserFieldsHelper.GetObjValue(fieldType, dataElement, fieldGuid)

                                If parentUpdate.DataValue Is Nothing Then
                                    parentUpdate.LegacyValue = ""
                                Else
                                    parentUpdate.LegacyValue = UserFieldsHelper.GetDbValue(fieldType, parentUpdate.DataValue.ToString)
                                End If

                            Else
                                parentUpdate.LegacyValue = dataElement.Data
                                parentUpdate.DataValue = UserFieldsHelper.GetObjValue(fieldType, dataElement.Data, fieldGuid)

                            End If

                        Else
                            ' it is possible that the FieldValue entry for this combination is missing
                            ' because it was never inserted
                            ' this will force the insertion with nulls
                            parentUpdate.LegacyValue = Nothing
                            parentUpdate.DataValue = Nothing

                        End If

                        ' The slot is copied out, changed, then stored back, so the update holds
                        ' whether DatabaseFieldAndValue is a value type or a reference type.
                        currentData(allFieldsIndex) = parentUpdate

                    Next

                    ' Writes one row per task, keyed by the task id. The full-refresh flag is True
                    ' only when no ids were requested.
                    dbInstance.UpdateExtensionTable(idData.Key, TableName, Ext, PkFieldName, _
                        currentData, (objectIds Is Nothing), newObjectIds)

                Next

            End If

        End Using


    End Sub

End Class
