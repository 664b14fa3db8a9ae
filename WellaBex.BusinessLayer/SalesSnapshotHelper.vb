' Copies the custom sale detail field values of orders into an extension table for "Orders", keyed
' by OrderID. PrepareFieldsLogic builds two parallel field lists from the cached sale detail
' fields. DoCoreWork groups detail rows by order into allData, then fills one value per field for
' each order and hands the array to UpdateExtensionTable. allData and allDataIndex are shared with
' GetCurrentState, which reports progress while that loop runs.
Option Explicit On
Option Strict On

Imports WellaBex.DAL
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

Public Class SalesSnapshotHelper

  Inherits SnapshotHelperBase(Of SalesSnapshotHelper)

  Shared Sub New()
  End Sub

  Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
    sourceFields.Clear()
    allFields.Clear()
    ' Each detail field adds one entry to both lists at the same position, so index i in
    ' sourceFields and allFields describes the same field; DoCoreWork relies on this pairing.
    For Each objDetailField As ObjectDetailFieldInfo In GlobalCache.Instance.GetSaleDetailFieldList(False)
      Dim dbField As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo( _
          objDetailField.DetailFieldId, objDetailField.Name, objDetailField.DataType, objDetailField.DataFormat, objDetailField.DropDownValueList)
      sourceFields.Add(objDetailField)
      allFields.Add(dbField)
    Next
  End Sub

  Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
    Return AddressOf SalesSnapshotHelper.PrepareFieldsLogic
  End Function

  Public Shared Function GetCustomFields() As DatabaseFieldInfo()
    Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
  End Function

  Protected Overrides ReadOnly Property TableName() As String
    Get
      Return "Orders"
    End Get
  End Property

  Protected Overrides ReadOnly Property Ext() As String
    Get
      Return "Ext"
    End Get
  End Property

  Protected Overrides ReadOnly Property PkFieldName() As String
    Get
      Return "OrderID"
    End Get
  End Property

  ' At each loop of SnapshotJob this is done
  Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))
  Private allDataIndex As Integer

  Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
    If Me.allData Is Nothing OrElse Me.allData.Count = 0 Then
      percentCompleted = -1
      Return "Checking Orders cache"
    Else
      ' For example, 50 of 200 orders processed gives 50 * 100 / 200 = 25 percent, and Min caps
      ' the result at 100. Before any order has been collected, such as right after DoCoreWork
      ' clears allData, -1 is reported.
      percentCompleted = CInt(Math.Min(Me.allDataIndex * 100 / Me.allData.Count, 100R))
      ' do not use ToString, GetString
      Return String.Format(String.Format("Refreshing Orders cache; {0:#,##0} records completed out of {1:#,##0}", Me.allDataIndex, Me.allData.Count))
    End If
  End Function

  Public Overrides Sub DoCreateExtensionTable(ByVal createPars As CreateTableParameters)
    CreateExtensionTable(createPars, "", "", "", Nothing)
  End Sub

  Friend Shared Function SelectDetailData(ByVal parentIds As IEnumerable(Of Guid)) As ExclusiveDataReader
    Return DataLayer.TObjectDetailData.SelectAll(parentIds, "Orders", "OrderId", CType(ObjectTypeID.SaleID, Guid))
  End Function

  Protected Overrides Sub DoCoreWork(ByVal objectIds() As System.Guid, ByVal newObjectIds() As System.Guid)
    ' When ConnectionManager.CustomFieldsNative is set, the method returns at once and nothing is
    ' copied.
    If ConnectionManager.CustomFieldsNative Then Return
    Me.allData.Clear()
    Me.allDataIndex = 0
    Dim parentIds As HashSet(Of System.Guid) = GetParentIds(objectIds, newObjectIds)
    ' Legacy mode (no specific ids and no view support) skips reading detail rows. Only the bulk
    ' update and PopulateExtFieldsOnSql run, and then the method returns.
    Dim fromLegacy As Boolean = parentIds Is Nothing AndAlso Not DataLayer.DatabaseHelper.DbFactory.SupportsViews
    If fromLegacy Then GoTo FILL_RESULT_ARRAY
    ' This section is common to both bulk and single record logic
    Dim dfList As ObjectDetailFieldList = GlobalCache.Instance.GetObjectDetailFieldList(CType(ObjectTypeID.SaleID, Guid))
    Using dr As New SafeExclusiveDataReader(SelectDetailData(parentIds))
      Do While dr.Read
        Dim data As ObjectDetailData = ObjectDetailData.GetObjectDetailData(dr, dfList)
        ' Rows are grouped by order, and a later row for the same order and field overwrites the
        ' earlier value.
        If parentIds Is Nothing OrElse parentIds.Contains(data.ParentID) Then
          Dim d As Dictionary(Of Guid, FieldValue)
          If Me.allData.ContainsKey(data.ParentID) Then
            d = allData.Item(data.ParentID)
          Else
            d = New Dictionary(Of Guid, FieldValue)
            Me.allData.Add(data.ParentID, d)
          End If
          d(data.FieldId) = data.Value
        End If
      Loop
    End Using
    If objectIds IsNot Nothing Then
      ' Requested orders without any detail rows still get an empty entry, so their extension row
      ' is written with every field empty.
      For Each objId As Guid In objectIds
        If Not allData.ContainsKey(objId) Then allData.Add(objId, New Dictionary(Of Guid, FieldValue))
      Next
    End If

FILL_RESULT_ARRAY:
    ' Holds one pair per field, in allFields order, and the same array is reused for every order.
    Dim arrResults(Me.allFields.Count - 1) As DatabaseFieldAndValue
    For fldIndex As Integer = 0 To Me.allFields.Count - 1
      Dim pair As New DatabaseFieldAndValue
      pair.FieldInfo = Me.allFields.Item(fldIndex)
      arrResults(fldIndex) = pair
    Next
    Using dbInstance.CreateIgnoreErrorScope(Nothing)
      If objectIds Is Nothing Then
        dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, arrResults, False, False)
        If fromLegacy Then PopulateExtFieldsOnSql(arrResults)
      End If
      If fromLegacy Then Return
      For Each entry As KeyValuePair(Of Guid, Dictionary(Of Guid, FieldValue)) In allData
        Me.allDataIndex += 1
        ' The index is counted before skipping, so progress still reaches 100 percent when an
        ' empty key is present.
        If entry.Key = Guid.Empty Then Continue For
        For fldCounter As Integer = 0 To Me.allFields.Count - 1
          Dim pair As DatabaseFieldAndValue = arrResults(fldCounter)
          Dim fldId As Guid = Me.sourceFields(fldCounter).FieldId
          Dim val As FieldValue
          Dim fieldType As String
          Dim fieldId2 As Guid
          ' Every slot is set for each order, to Nothing when the order lacks a value, so values
          ' never carry over from the previous order.
          If entry.Value.ContainsKey(fldId) Then
            val = entry.Value.Item(fldId)
            fieldType = Me.sourceFields(fldCounter).FieldType
            fieldId2 = Me.sourceFields(fldCounter).FieldId
            Select Case fieldType
              ' Hierarchical multi-select values keep the raw data as the data value and store its
              ' hierarchical text as the legacy value.
              Case "HierarchicalMultiSelect"
                pair.LegacyValue = UserFieldsHelper.GetHierarchicalText(fieldId2, val.Data, Nothing)
                pair.DataValue = val.Data
              Case Else
                ' In explicit mode the typed value is derived first and the legacy text is built
                ' from it, with "" for no value. Otherwise the raw data is the legacy value and
                ' the typed value is parsed from it.
                If ConnectionManager.CustomFieldsExplicit Then
                  pair.DataValue = UserFieldsHelper.GetObjValue(fieldType, val, fieldId2)
                  If pair.DataValue Is Nothing Then
                    pair.LegacyValue = ""
                  Else
                    pair.LegacyValue = UserFieldsHelper.GetDbValue(fieldType, pair.DataValue.ToString)
                  End If
                Else
                  pair.LegacyValue = val.Data
                  pair.DataValue = UserFieldsHelper.GetObjValue(fieldType, val.Data, fieldId2)
                End If
            End Select
          Else
            pair.LegacyValue = Nothing
            pair.DataValue = Nothing
          End If
          arrResults(fldCounter) = pair
        Next
        dbInstance.UpdateExtensionTable(entry.Key, TableName, Ext, PkFieldName, arrResults, objectIds Is Nothing, newObjectIds)
      Next
    End Using
  End Sub

End Class
