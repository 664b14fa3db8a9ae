' Rebuilds the quotation extension table, which holds custom field values flattened into one row
' per quotation keyed by QuotationID. PrepareFieldsLogic fills two lists in the same loop: source
' field definitions and database column definitions. That keeps index i in one list matched to
' index i in the other, and DoCoreWork relies on this pairing. DoCoreWork loads stored detail
' values into allData grouped by quotation and field, then writes one extension row per quotation.
' On a full refresh where the database supports views, it fills the table through SQL instead.
' GetCurrentState reports progress from allDataIndex while rows are written.
Imports WellaBex.DataLayer

''' <summary>
''' A helper class for reading latest values for custom fields.
''' </summary>
Public Class QuotationsSnapshotHelper
    Inherits SnapshotHelperBase(Of QuotationsSnapshotHelper)

#Region " Snapshot logic "

    ''' <summary>
    ''' Maps quotation id to field id to value, and is cleared at the start of every DoCoreWork run.
    ''' </summary>
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, CommonData.FieldValue))

    ''' <summary>
    ''' Counts the allData entries handled so far, including a skipped empty key, for progress
    ''' reporting.
    ''' </summary>
    Private allDataIndex As Int32

    Public Shared Function GetCustomFields() As WellaBex.DAL.DatabaseFieldInfo()
        Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
    End Function

    Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of WellaBex.DAL.DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of WellaBex.DAL.DatabaseFieldInfo))
        sourceFields.Clear()
        allFields.Clear()

        ' The order of the cached field list sets the column order and keeps both lists aligned.
        For Each fieldInfo As QuotationDetailFieldInfo In DirectCast(GlobalCache.Instance.GetQuotationDetailFieldList(False), Global.System.Collections.ObjectModel.Collection(Of QuotationDetailFieldInfo))
            Dim newField = UserFieldsHelper.CreateDatabaseFieldInfo(fieldInfo.DetailFieldId, fieldInfo.Name, fieldInfo.DataType, fieldInfo.DataFormat, fieldInfo.DropDownValueList)
            sourceFields.Add(fieldInfo)
            allFields.Add(newField)
        Next
    End Sub

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Quotations"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property

    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "QuotationID"
        End Get
    End Property

    Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        ' Returns -1 when nothing has been loaded. That includes the SQL path, where allData stays
        ' empty.
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Quotations cache"
        End If

        ' For example, 250 of 1000 entries gives 25. The Min caps the value at 100.
        percentCompleted = CInt(Math.Min(allDataIndex * 100 / allData.Count, 100))
        Return String.Format(String.Format("Refreshing Quotations cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
    End Function

    Public Overrides Sub DoCreateExtensionTable(ByVal createPars As WellaBex.DataLayer.CreateTableParameters)
        CreateExtensionTable(createPars, "", "", "", Nothing)
    End Sub

    Protected Overrides Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)

        ' When custom fields are stored natively, there is no extension table to rebuild.
        If ConnectionManager.CustomFieldsNative Then
            Exit Sub
        End If

        'clear data
        allData.Clear()
        allDataIndex = 0

        ' A Nothing result means no subset filter applies, and the read loop below then keeps
        ' every row.
        Dim subObjectIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
        ' The SQL path is taken only for a full refresh on a database that supports views;
        ' otherwise values are read row by row.
        Dim useSql As Boolean = subObjectIds Is Nothing AndAlso DatabaseHelper.DbFactory.SupportsViews

        'do get data (if needed)
        If Not useSql Then
            Dim quotationDetailFields As QuotationDetailFieldList = GlobalCache.Instance.GetQuotationDetailFieldList(False)
            Using dataReader As New SafeExclusiveDataReader(TQuotationDetailData.SelectAll(subObjectIds))
                Do While dataReader.Read
                    Dim dataItem As QuotationDetailData = QuotationDetailData.GetQuotationDetailData(dataReader, quotationDetailFields)
                    If subObjectIds Is Nothing OrElse subObjectIds.Contains(dataItem.QuotationId) Then
                        Dim altered_data As Dictionary(Of Guid, CommonData.FieldValue)
                        If allData.ContainsKey(dataItem.QuotationId) Then
                            altered_data = allData(dataItem.QuotationId)
                        Else
                            altered_data = New Dictionary(Of Guid, CommonData.FieldValue)
                            allData.Add(dataItem.QuotationId, altered_data)
                        End If
                        ' A later row for the same quotation and field overwrites an earlier one.
                        altered_data.Item(dataItem.FieldId) = dataItem.Value
                    End If
                Loop
            End Using

            ' Every requested quotation gets an entry even when it has no stored values, so its
            ' row is still written, with all fields empty.
            If objectIds IsNot Nothing Then
                For Each id As Guid In objectIds
                    If allData.ContainsKey(id) = False Then
                        allData.Add(id, New Dictionary(Of Guid, CommonData.FieldValue))
                    End If
                Next
            End If

        End If

        'delete old ext table if exists
        'create new ext table
        Dim emptyFields = New WellaBex.DataLayer.DatabaseFieldAndValue(allFields.Count - 1) {}
        For i = 0 To allFields.Count - 1 Step +1
            Dim field As New WellaBex.DataLayer.DatabaseFieldAndValue
            field.FieldInfo = allFields(i)
            emptyFields(i) = field
        Next
        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' With no id list, this is a full refresh: the table is rebuilt first, using a call
            ' with no key.
            If objectIds Is Nothing Then
                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, emptyFields, False, False)
                If useSql Then
                    PopulateExtFieldsOnSql(emptyFields)
                End If
            End If

            If Not useSql Then
                For Each entry In allData
                    ' The counter advances before the empty-key skip, so progress still reaches
                    ' the total.
                    allDataIndex += +1
                    If entry.Key = Guid.Empty Then Continue For
                    Dim newField As WellaBex.DataLayer.DatabaseFieldAndValue
                    For field = 0 To allFields.Count - 1 Step +1
                        newField = emptyFields(field)
                        ' sourceFields and allFields share indexes, so the definition at this
                        ' index describes the same column.
                        Dim fieldId As Guid = sourceFields(field).FieldId
                        If entry.Value.ContainsKey(fieldId) Then
                            Dim fieldData = entry.Value.Item(fieldId)
                            Dim customFieldType As String = sourceFields(field).FieldType
                            Dim customFieldId As Guid = sourceFields(field).FieldId
                            ' Hierarchical multi-select fields keep their raw data and a readable
                            ' text form. Explicit mode converts the typed value back into a
                            ' database string. Otherwise the raw text is kept and a typed value is
                            ' derived from it.
                            If customFieldType = "HierarchicalMultiSelect" Then
                                Dim multiValue = fieldData.Data
                                newField.LegacyValue = UserFieldsHelper.GetHierarchicalText(customFieldId, multiValue, Nothing)
                                newField.DataValue = fieldData.Data
                            ElseIf ConnectionManager.CustomFieldsExplicit Then
                                newField.DataValue = UserFieldsHelper.GetObjValue(customFieldType, fieldData, customFieldId)
                                If newField.DataValue Is Nothing Then
                                    newField.LegacyValue = ""
                                Else
                                    newField.LegacyValue = UserFieldsHelper.GetDbValue(customFieldType, newField.DataValue.ToString())
                                End If
                            Else
                                newField.LegacyValue = fieldData.Data
                                newField.DataValue = UserFieldsHelper.GetObjValue(customFieldType, fieldData.Data, customFieldId)
                            End If
                        Else
                            newField.LegacyValue = Nothing
                            newField.DataValue = Nothing
                        End If
                        ' Every slot is rewritten for each entry, so no value carries over from
                        ' the previous quotation's row.
                        emptyFields(field) = newField
                    Next
                    dbInstance.UpdateExtensionTable(entry.Key, TableName, Ext, PkFieldName, emptyFields, objectIds Is Nothing, newObjectIds)
                Next
            End If
        End Using
    End Sub

#End Region

End Class
