' Wraps one custom-field value attached to a quotation: the field's name, type, format, drop-down
' values, sort order and enabled flag come from a field-definition list, and the value and audit
' dates come from a data row. An item is built either from a reader row, through FetchObject, or
' as an empty placeholder from a field definition; both paths leave it marked old. Saving goes
' through Update, which first sets the owning quotation's id, then fills a data-layer object in
' FillParameters and writes it only when the item is dirty. The data-layer object is returned on
' every call so the parent list can register it for offline sync.
Imports Csla
Imports Csla.Data
Imports SelectObjDB = WellaBex.DataLayer.TQuotationDetailData
Imports System.Data.SqlClient
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

#Region "Quotation Detail Data"

''' <summary>
''' The QuotationDetailData is used to provide a new additional information regarding the business object parent, 
''' this data has its own type and also a defined name
''' </summary>
<System.Serializable()> _
Public Class QuotationDetailData : Inherits DetailDataBase(Of QuotationDetailData)
  Implements WellaBex.CommonData.IHasAuditInfo
#Region " Business Methods "


  ''' <summary>
  ''' The Id value
  ''' </summary>
  Private _detailDataId As Guid = Guid.Empty

  ''' <summary>
  ''' Gets the Id of this Detail Data Field
  ''' </summary>
  <System.ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property DetailDataFieldId() As Guid
    Get
      Return _detailDataId
    End Get
  End Property

  ''' <summary>
  ''' Holds the stamp of the scope passed to SetUpdated.
  ''' </summary>
  Private _detailsStamp As DateTime
  ''' <summary>
  ''' Stores the scope stamp, then raises a change on the Data property so the item counts as
  ''' changed and is written on the next save.
  ''' </summary>
  Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
    _detailsStamp = scope.Stamp
    PropertyHasChanged("Data")
  End Sub

  Private _fieldName As String = String.Empty
  Public Overrides ReadOnly Property FieldName() As String
    Get
      Return _fieldName
    End Get
  End Property

  Private _fieldType As String = String.Empty
  Public Overrides ReadOnly Property FieldType() As String
    Get
      Return _fieldType
    End Get
  End Property

  Private _fieldFormat As String = String.Empty
  Public Overrides ReadOnly Property FieldFormat() As String
    Get
      Return _fieldFormat
    End Get
  End Property

  Private _fieldDropDownValues As String = String.Empty
  ''' <summary>
  ''' Raw drop-down values text taken from the field definition; the base class reads it through
  ''' this override.
  ''' </summary>
  Protected Overrides ReadOnly Property FieldDropDownValuesString() As String
    Get
      Return _fieldDropDownValues
    End Get
  End Property

  ''' <summary>
  ''' Id of the owning quotation; Update overwrites it and Clone replaces it.
  ''' </summary>
  Private _quotationId As Guid = Guid.Empty
  Public ReadOnly Property QuotationId() As Guid
    Get
      Return _quotationId
    End Get
  End Property

  ''' <summary>
  ''' Id of the field definition this value belongs to, as opposed to _detailDataId, which
  ''' identifies the stored row.
  ''' </summary>
  Private _detailFieldId As Guid = Guid.Empty
  Public Overrides ReadOnly Property FieldId() As Guid
    Get
      Return _detailFieldId
    End Get
  End Property

  ''' <summary>
  ''' Returns the row id, the same value as DetailDataFieldId; it is not the field-definition id,
  ''' which FieldId returns.
  ''' </summary>
  Public Overrides ReadOnly Property Id() As Guid
    Get
      Return _detailDataId
    End Get
  End Property

  ''' <summary>
  ''' The row id is what the base class uses to tell items apart.
  ''' </summary>
  Protected Overrides Function GetIdValue() As Object
    Return _detailDataId
  End Function

  ''' <summary>
  ''' Used by the parent list to give a placeholder built from a field definition the id and value
  ''' of a matching stored row.
  ''' </summary>
  Friend Sub SetIDandData(ByVal id As Guid, ByVal data As FieldValue)
    _detailDataId = id
    SetFieldValue(data)
  End Sub

#End Region

#Region " Business Rules "

  Private Sub AddCustomRules()
  End Sub

  Private Sub AddSharedCustomRules()
  End Sub

  ''' <summary>
  ''' Instance rules run per object; AddBusinessRules below holds the shared rule hooks.
  ''' </summary>
  Protected Overrides Sub AddInstanceBusinessRules()
    AddCustomRules()
  End Sub

  Private Sub AddSharedCommonRules()
  End Sub

  Protected Overrides Sub AddBusinessRules()
    AddSharedCommonRules()
    AddSharedCustomRules()
  End Sub

#End Region

#Region " Factory Methods "

  ''' <summary>
  ''' Private so that instances come only from the factory methods or the data portal.
  ''' </summary>
  Private Sub New()
    ' prevent direct creation
  End Sub

  ''' <summary>
  ''' Marks the item as a child before loading, because it is always held by a QuotationDetailDatas
  ''' list.
  ''' </summary>
  Private Sub New(ByVal reader As SafeDataReader, ByVal fields As QuotationDetailFieldList)
    MyBase.MarkAsChild()
    FetchObject(reader, fields)
  End Sub

  ''' <summary>
  ''' The owning quotation serves as the parent reference for the base class.
  ''' </summary>
  Protected Overrides ReadOnly Property ObjectRefParentId() As System.Guid
    Get
      Return Me.QuotationId
    End Get
  End Property

  Private _enabled As Boolean
  Public Overrides ReadOnly Property Enabled() As Boolean
    Get
      Return _enabled
    End Get
  End Property



  Private _sortOrder As Integer
  Public Overrides ReadOnly Property SortOrder() As Integer
    Get
      Return _sortOrder
    End Get
  End Property


  ''' <summary>
  ''' Builds a placeholder for a field that may have no stored row yet, so it has no row id and no
  ''' value until SetIDandData supplies them.
  ''' </summary>
  Friend Sub New(ByVal QuotationId As Guid, _
                 ByVal fieldId As Guid, _
                 ByVal fieldName As String, _
                 ByVal fieldType As String, _
                 ByVal fieldFormat As String, _
                 ByVal fieldDDV As String, _
                 ByVal sortOrder As Integer, _
                 ByVal enabled As Boolean)

    MyBase.MarkAsChild()
    _quotationId = QuotationId
    _detailFieldId = fieldId
    _fieldName = fieldName
    _fieldType = fieldType
    _fieldFormat = fieldFormat
    _fieldDropDownValues = fieldDDV
    _sortOrder = sortOrder
    _enabled = enabled


    ' Marked old rather than new, so a save treats even a fresh placeholder as an existing row and
    ' goes through the update path.
    MarkOld(True)

  End Sub

  ''' <summary>
  ''' Reads the current row of an open reader; the caller owns the reader and advances it.
  ''' </summary>
  Friend Shared Function GetQuotationDetailData(ByVal reader As SafeDataReader, ByVal fields As QuotationDetailFieldList) As QuotationDetailData
    Return New QuotationDetailData(reader, fields)
  End Function

  ''' <summary>
  ''' Loads a single value by its row id through the data portal.
  ''' </summary>
  Public Shared Function GetQuotationDetailData(ByVal detailDataFieldId As Guid) As QuotationDetailData
    Dim item As QuotationDetailData = _
        DataPortal.Fetch(Of QuotationDetailData)(New Criteria(detailDataFieldId))
    ' If no row was read, FetchObject never ran and the id does not match the requested one, so
    ' the caller gets Nothing instead of an unfilled object.
    If (item.DetailDataFieldId <> detailDataFieldId) Then
      Return Nothing
    End If

    Return item
  End Function
  Friend Shared Function GetQuotationDetailData(ByVal QuotationId As Guid, _
                                    ByVal fieldId As Guid, _
                                    ByVal fieldName As String, _
                                    ByVal fieldType As String, _
                                    ByVal fieldFormat As String, _
                                    ByVal fieldDDV As String, _
                                    ByVal sortOrder As Integer, _
                                    ByVal enabled As Boolean) As QuotationDetailData
    Return New QuotationDetailData(QuotationId, fieldId, fieldName, fieldType, fieldFormat, fieldDDV, sortOrder, enabled)
  End Function

  Protected Class RootCriteria
    Public QuotationId As Guid
    Public QuotationDetailFieldId As Guid

    Public Sub New(ByVal quotationId As Guid, ByVal quotationDetailFieldId As Guid)
      Me.QuotationId = quotationId
      Me.QuotationDetailFieldId = quotationDetailFieldId
    End Sub
  End Class

  ''' <summary>
  ''' Serializable because the data portal may carry the criteria across process boundaries.
  ''' </summary>
  <System.Serializable()> _
  Protected Class Criteria
    Public QuotationDetailDataFieldId As Guid

    Public Sub New(ByVal detailDataFieldId As Guid)
      Me.QuotationDetailDataFieldId = detailDataFieldId
    End Sub
  End Class


  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
    ' Field definitions come from the global cache and are used to look up the name, type and
    ' format of the row's field.
    Dim dd As QuotationDetailFieldList = GlobalCache.Instance.GetQuotationDetailFieldList(False)
    Using reader As New SafeExclusiveDataReader(TQuotationDetailData.SelectOne(criteria.QuotationDetailDataFieldId))
      ' Only the first row is used; when there is none the object stays unfilled and the caller's
      ' id check rejects it.
      If reader.Read Then
        FetchObject(reader, dd)

        ' Rules are checked after loading so the broken-rule state matches the loaded value.
        ValidationRules.CheckRules()
      End If
    End Using
  End Sub

  Dim _creationDate As DateTime
  Public ReadOnly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
    Get
      Return _creationDate
    End Get
  End Property

  Dim _lastEditDate As DateTime
  Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
    Get
      Return _lastEditDate
    End Get
  End Property

  ''' <summary>
  ''' Copies ids and audit dates from the row, takes field metadata from the matching definition,
  ''' reads the value, and leaves the item marked old.
  ''' </summary>
  Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal fields As QuotationDetailFieldList)
    _detailDataId = dr.GetGuid("QuotationDetailDataId")
    _quotationId = dr.GetGuid("QuotationId")
    _detailFieldId = dr.GetGuid("QuotationDetailFieldId")
    ' Both audit dates are read as UTC.
    _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
    _creationDate = dr.GetDateTimeUtc("CreationDate")

    ' A row whose field definition is missing from the list keeps an empty name, type and
    ' format, but its value is still read, so a later save writes back what the row holds.
    Dim fieldData As QuotationDetailFieldInfo = fields.Find(_detailFieldId)
    If Not fieldData Is Nothing Then
      _fieldName = fieldData.Name
      _fieldType = fieldData.DataType
      _fieldFormat = fieldData.DataFormat
      _fieldDropDownValues = fieldData.DropDownValues
      _sortOrder = fieldData.SortOrder
      _enabled = fieldData.Enabled
    End If

    ' The second argument is the opposite of the explicit custom-fields setting, the same setting
    ' that picks the column layout in FillParameters.
    ReadFieldValue(dr, Not ConnectionManager.CustomFieldsExplicit)

    ' Marked old last, so the assignments above do not leave the item looking new.
    MyBase.MarkOld(True)
  End Sub

  Protected Overrides Sub DataPortal_Update()
    DataPortalUpdate()
  End Sub

  ''' <summary>
  ''' Fills the data-layer object on every call but writes only when the item is dirty; unchanged
  ''' items still return a filled object.
  ''' </summary>
  Private Function DataPortalUpdate() As SelectObjDB
    Dim dtsObj As SelectObjDB = New SelectObjDB()
    FillParameters(dtsObj)
    If MyBase.IsDirty Then
      dtsObj.Update(Me)
      ' The data layer may assign the row id on write, so it is copied back; a placeholder that
      ' gets its first row picks up its new id here.
      _detailDataId = dtsObj.QuotationDetailDataId

      ' Object features are updated after the row write, and only for dirty items.
      ObjectFeatures.Update(Me)
    End If

    Return dtsObj
  End Function

  ''' <summary>
  ''' The quotation id is set before the write so the row is saved under the quotation passed in.
  ''' </summary>
  Friend Function Update(ByVal quotation As Quotation) As SelectObjDB
    _quotationId = quotation.QuotationID
    Dim data As SelectObjDB = DataPortalUpdate()
    ' After saving, the item is marked old again so it no longer counts as changed.
    MyBase.MarkOld(True)
    Return data
  End Function

  ''' <summary>
  ''' Copies ids, value and parent id into the data-layer object; the value layout depends on the
  ''' explicit setting and the field type, as the comment below explains.
  ''' </summary>
  Private Sub FillParameters(ByVal detailalDataTable As SelectObjDB)
    detailalDataTable.QuotationDetailDataId = _detailDataId
    detailalDataTable.QuotationDetailFieldId = _detailFieldId
    ' Explicit mode, or a field with no known type, writes the text, numeric and date parts to
    ' separate columns as they are. Otherwise only Data is written, converted according to the
    ' field type.
    If ConnectionManager.CustomFieldsExplicit OrElse _fieldType = String.Empty Then
      detailalDataTable.Data = Me.Value.Data
      detailalDataTable.NumericData = Me.Value.Numeric
      detailalDataTable.DateData = Me.Value.Date
    Else
      detailalDataTable.Data = UserFieldsHelper.GetDbValue(_fieldType, Me.Value.Data)
    End If
    detailalDataTable.QuotationId = _quotationId
  End Sub


  ''' <summary>
  ''' MemberwiseClone makes a shallow copy; only the quotation id is replaced, and the row id, field
  ''' id and value are copied unchanged.
  ''' </summary>
  Public Overrides Function Clone(ByVal newParentId As System.Guid) As QuotationDetailData
    Dim t As QuotationDetailData = DirectCast(MemberwiseClone(), QuotationDetailData)
    t._quotationId = newParentId
    Return t
  End Function

#End Region


End Class

#End Region
