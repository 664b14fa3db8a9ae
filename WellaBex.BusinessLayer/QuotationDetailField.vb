' Holds one quotation detail field, a user-defined field described by name, data type, display
' format, drop-down values, description, order and enabled flag, in three shapes: an editable
' object, a read-only summary and a read-only list of summaries. All three load the same row
' columns through a data reader. The editable object writes back through a TQuotationDetailFields
' table object that FillParameters fills in. The list fetches every row and wraps each one in a
' summary, and a summary can become an editable object again by re-fetching it by id.
Imports System
Imports System.Collections
Imports System.Collections.Generic

Imports Csla
Imports Csla.Data
Imports Csla.Validation

Imports WellaBex.DeletePermission
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

#Region " QuotationDetailField "
''' <summary>
''' Editable form of a field definition. Its setters mark the object dirty only on real changes, and
''' the data portal hooks below turn a save into an insert, an update or a delete.
''' </summary>
<Serializable()> _
Public Class QuotationDetailField
    Inherits CslaBusinessBase(Of QuotationDetailField)
    Implements ICustomField, IHasAuditInfo

#Region "  Business Methods  "
#Region " Properties "

    ''' <summary>
    ''' Backs Id, DetailFieldId and GetIdValue alike, so all three report the same Guid.
    ''' </summary>
    Private _quotationDetailFieldId As Guid = Guid.Empty

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _quotationDetailFieldId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property DetailFieldId() As Guid
        Get
            Return _quotationDetailFieldId
        End Get
        Set(ByVal value As Guid)
            _quotationDetailFieldId = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies this Guid to the Csla base as the object's identity.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _quotationDetailFieldId
    End Function
    Private _name As String = String.Empty
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' A null value becomes an empty string, so the comparison, the stored value and the
            ' length rules never see Nothing. Assigning the current value again raises no change
            ' and leaves IsDirty as it was.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Private _dataType As String = String.Empty
    Public Property DataType() As String Implements ICustomField.DataType
        Get
            Return _dataType
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _dataType <> value Then
                _dataType = value
                PropertyHasChanged("DataType")
            End If
        End Set
    End Property

    Private _dataFormat As String = String.Empty
    Public Property DataFormat() As String Implements ICustomField.DataFormat
        Get
            Return _dataFormat
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _dataFormat <> value Then
                _dataFormat = value
                PropertyHasChanged("DataFormat")
            End If
        End Set
    End Property

    Private _dropDownValues As String = String.Empty
    Public Property DropDownValues() As String Implements ICustomField.DropDownValues
        Get
            Return _dropDownValues
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _dropDownValues <> value Then
                _dropDownValues = value
                PropertyHasChanged("DropDownValues")
            End If
        End Set
    End Property

    Private _description As String = String.Empty
    Public Property Description() As String Implements IOrderedEditableDetail.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as an Integer but loaded with GetInt16 in FetchObject, so values read back from storage
    ''' fall within the 16-bit range.
    ''' </summary>
    Private _order As Integer = 0
    Public Property [Order]() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            If _order <> value Then
                _order = value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property

    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            If _enabled <> value Then
                _enabled = value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Empty hook for per-instance rules. AddInstanceBusinessRules calls it, so rules added here
    ''' attach to each object separately.
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub

    ''' <summary>
    ''' Empty hook for further shared rules, reached through AddBusinessRules after the common ones.
    ''' </summary>
    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Name and DataType must be non-empty. Lengths are capped at 32 for Name, 25 for DataType, 50
    ''' for DataFormat and 1024 for Description, and DropDownValues has no limit. A 33-character
    ''' Name, for example, leaves the object invalid until it is shortened.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Constructors "

    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' Builds a child object from the reader's current row. Unlike DataPortal_Fetch, it does not
    ''' run the validation rules after loading.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

    ''' <summary>
    ''' Exposes the same _name through IHasName only. It is kept private so the class's public
    ''' members show a single Name.
    ''' </summary>
    Private ReadOnly Property HasName_Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

#End Region

#Region " Criteria, Factory Methods and Cascading Deletion "
    ''' <summary>
    ''' Carries the id through the data portal, so it must stay serializable. The fetch and delete
    ''' hooks below take it as their parameter type.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public QuotationDetailFieldId As Guid
        Public Sub New(ByVal quotationDetailFieldId As Guid)
            Me.QuotationDetailFieldId = quotationDetailFieldId
        End Sub
    End Class

    ''' <summary>
    ''' Runs DataPortal_Create locally and returns a new object with a fresh Guid.
    ''' </summary>
    Public Shared Function NewQuotationDetailField() As QuotationDetailField
        Return DataPortal.Create(Of QuotationDetailField)(Nothing)
    End Function

    ''' <summary>
    ''' For callers that already hold a positioned reader. It makes no data portal trip, and the
    ''' result is a child.
    ''' </summary>
    Friend Shared Function GetQuotationDetailField(ByVal reader As SafeDataReader) As QuotationDetailField
        Return New QuotationDetailField(reader)
    End Function

    ''' <summary>
    ''' Returns a root object loaded by id. A missing row surfaces as KeyNotFoundException from
    ''' DataPortal_Fetch.
    ''' </summary>
    Public Shared Function GetQuotationDetailField(ByVal quotationDetailFieldId As Guid) As QuotationDetailField
        Return DataPortal.Fetch(Of QuotationDetailField)(New Criteria(quotationDetailFieldId))
    End Function

    ''' <summary>
    ''' Deletes by id without loading the object first.
    ''' </summary>
    Public Shared Sub DeleteQuotationDetailField(ByVal quotationDetailFieldId As Guid)
        DataPortal.Delete(New Criteria(quotationDetailFieldId))
    End Sub

#End Region

#Region " DataPortal Hooks "

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' A freshly constructed object has Guid.Empty here, so a created object gets a new Guid.
        ' Checking rules right away leaves the new object invalid, because Name and DataType are
        ' still empty and both are required.
        If _quotationDetailFieldId = Guid.Empty Then _quotationDetailFieldId = Guid.NewGuid()
        ValidationRules.CheckRules()
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Using reader As New SafeExclusiveDataReader(TQuotationDetailFields.SelectOne(criteria.QuotationDetailFieldId))
            ' Only the first row is read. An id with no row ends the fetch with
            ' KeyNotFoundException instead of returning an empty object.
            If Not reader.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("QuotationDetailField not found: " & criteria.QuotationDetailFieldId.ToString())
            End If
            FetchObject(reader)

            ' Runs after loading, so the broken rules reflect the stored values.
            ValidationRules.CheckRules()
        End Using
    End Sub

#Region "Fetch"
    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Shared by the child constructor and DataPortal_Fetch. It reads every column, including the
    ''' audit dates, which FillParameters never writes back.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _quotationDetailFieldId = dr.GetGuid("QuotationDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marks the loaded object as already stored and unchanged, so a later save goes through
        ' DataPortal_Update instead of DataPortal_Insert.
        MarkOld(True)
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Called for new objects. After Insert, the id is copied back from the table object in case
    ''' the table assigned it, so later updates and deletes use the stored key.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        ' create a table object and fill it in
        ' from this object
        Dim detailFieldTable As New TQuotationDetailFields

        ' set class data object
        FillParameters(detailFieldTable)

        ' insert the record
        detailFieldTable.Insert(Me)

        ' let the object know about any table-assigned data
        _quotationDetailFieldId = detailFieldTable.QuotationDetailFieldId
    End Sub

#End Region

#Region "Update"
    Protected Overrides Sub DataPortal_Update()

        ' only update this object if we have to
        If Not IsDirty Then Exit Sub

        ' Every field is rewritten from the current values, not only the ones that changed.
        Dim detailFieldTable As New TQuotationDetailFields

        ' set class data object
        FillParameters(detailFieldTable)

        detailFieldTable.Update(Me)

    End Sub

#End Region

#Region "Delete"
    ''' <summary>
    ''' Sends the deletion of a loaded object through the same by-id path as
    ''' DeleteQuotationDetailField.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_quotationDetailFieldId))
    End Sub
    ''' <summary>
    ''' Both deletion routes end in this one call.
    ''' </summary>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TQuotationDetailFields.Delete(criteria.QuotationDetailFieldId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub
#End Region

#End Region

#Region " Data Access Logic "
    ''' <summary>
    ''' Copies every editable value and the id into the table object. Insert and Update both rely on
    ''' this, so a new column must be added here as well as in FetchObject.
    ''' </summary>
    Private Sub FillParameters(ByVal detailFieldTable As TQuotationDetailFields)
        detailFieldTable.Name = _name
        detailFieldTable.DataType = _dataType
        detailFieldTable.DataFormat = _dataFormat
        detailFieldTable.DropDownValues = _dropDownValues
        detailFieldTable.Description = _description
        detailFieldTable.Order = _order
        detailFieldTable.Enabled = _enabled
        detailFieldTable.QuotationDetailFieldId = _quotationDetailFieldId
    End Sub
#End Region

End Class
#End Region

#Region " IQuotationDetailFieldInfo "

''' <summary>
''' Read-only summary of one field for listing and display. It loads the same columns as the
''' editable object except the audit dates, and it offers the drop-down values as a split list.
''' </summary>
<Serializable()> _
Public Class QuotationDetailFieldInfo
    Inherits ReadOnlyBase(Of QuotationDetailFieldInfo)
    Implements ILegacyFieldInfo, WellaBex.CommonData.IDescriptorInfo, ICustomFieldMoniker

#Region " Business Methods "

    Private _quotationDetailFieldId As Guid = Guid.Empty
    Public ReadOnly Property DetailFieldId() As Guid Implements WellaBex.CommonData.ICustomFieldRef.FieldId, IHasId.Id
        Get
            Return _quotationDetailFieldId
        End Get
    End Property

    Private _name As String = String.Empty
    Public ReadOnly Property Name() As String Implements WellaBex.CommonData.IDescriptorInfo.Name
        Get
            Return _name
        End Get
    End Property

    Private _dataType As String = String.Empty
    Public ReadOnly Property DataType() As String Implements IFieldInfo.FieldType, WellaBex.CommonData.IDescriptorInfo.DataType
        Get
            Return _dataType
        End Get
    End Property

    Private _dataFormat As String = String.Empty
    Public ReadOnly Property DataFormat() As String Implements WellaBex.CommonData.IDescriptorInfo.DataFormat
        Get
            ' For the status, boolean, date/time, date and time field types that UserFieldsHelper
            ' derives from this object, the stored format is hidden and an empty string is
            ' returned. Other types return the stored DataFormat. For example, a stored "0.00" on
            ' a field whose type maps to Boolean reads back as "".
            Select Case UserFieldsHelper.GetDatabaseFieldType(Me)
                Case WellaBex.DAL.DatabaseFieldTypes.Status
                    Return "" 'N/A
                Case WellaBex.DAL.DatabaseFieldTypes.Boolean
                    Return "" 'N/A
                Case WellaBex.DAL.DatabaseFieldTypes.DateTime
                    Return ""
                Case WellaBex.DAL.DatabaseFieldTypes.Date
                    Return ""
                Case WellaBex.DAL.DatabaseFieldTypes.Time
                    Return ""
            End Select
            Return _dataFormat
        End Get
    End Property

    Private _dropDownValues As String = String.Empty
    Public ReadOnly Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
    End Property

    Public ReadOnly Property DropDownValueList() As Generic.List(Of String)
        Get
            Dim list As New Generic.List(Of String)

            ' The first entry is always empty and stands for nothing selected. Stored values "Red"
            ' and "Green" give {"", "Red", "Green"}, and an empty DropDownValues still yields a
            ' one-item list.
            list.Add("") 'default if not selected
            list.AddRange(GetDropDownValueList)

            Return list
        End Get
    End Property

    Private Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        ' Splitting on CR and LF separately with RemoveEmptyEntries treats CRLF, LF and CR line
        ' endings alike. For example, "Red\r\nGreen\r\n" splits to {"Red", "Green"}, because the
        ' empty pieces are dropped. Lines holding only spaces are kept as they are.
        Return _dropDownValues.Split( _
                            {ControlChars.Cr, ControlChars.Lf}, _
                            StringSplitOptions.RemoveEmptyEntries)
    End Function


    Private _description As String = String.Empty
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Private _order As Integer = 0
    Public ReadOnly Property [Order]() As Integer
        Get
            Return _order
        End Get
    End Property

    Private _enabled As Boolean = True
    Public ReadOnly Property Enabled() As Boolean Implements WellaBex.CommonData.IDescriptorInfo.Enabled
        Get
            Return _enabled
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _quotationDetailFieldId
    End Function

#End Region

#Region " Constructors "

    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' Friend, so only code in this assembly, such as the list's Fetch, can build summaries from a
    ''' reader row.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub

#End Region

#Region "Fetch"
    ''' <summary>
    ''' Reads the same columns as the editable object's FetchObject but skips the audit dates and
    ''' marks no state, since a summary is never saved.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _quotationDetailFieldId = dr.GetGuid("QuotationDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' Re-reads the field from storage by id through the data portal and returns a new editable
    ''' root. If the row was deleted after the list was loaded, the fetch throws
    ''' KeyNotFoundException.
    ''' </summary>
    Function ReflectAsField() As ICustomField Implements ICustomFieldMoniker.ReflectAsField
        Return QuotationDetailField.GetQuotationDetailField(Me.DetailFieldId)
    End Function

    ''' <summary>
    ''' Exposes Order to IFieldInfo under the name SortOrder.
    ''' </summary>
    ReadOnly Property SortOrder() As Integer Implements IFieldInfo.SortOrder
        Get
            Return Me.Order
        End Get
    End Property

End Class
#End Region

#Region " IQuotationDetailFieldList "

''' <summary>
''' Read-only collection of field summaries, filled from one query. It serves lookups by id and
''' produces sorted copies.
''' </summary>
<Serializable()> _
Public Class QuotationDetailFieldList
    Inherits CslaReadOnlyCollection(Of QuotationDetailFieldList, QuotationDetailFieldInfo)
    Implements WellaBex.CommonData.IDescriptors

#Region " Business Methods "

    ''' <summary>
    ''' Linear scan comparing DetailFieldId, so the cost grows with the number of fields.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each item As QuotationDetailFieldInfo In Me
            If item.DetailFieldId = Id Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same scan as Contains, returning Nothing when no item has the id.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As WellaBex.CommonData.IDescriptorInfo Implements WellaBex.CommonData.IDescriptors.GetItem
        For Each item As QuotationDetailFieldInfo In Me
            If item.DetailFieldId = Id Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The cast is lazy, so each enumeration walks the current items without copying them.
    ''' </summary>
    Private ReadOnly Property AllElements() As System.Collections.Generic.IEnumerable(Of WellaBex.CommonData.IDescriptorInfo) Implements WellaBex.CommonData.IDescriptors.AllElements
        Get
            Return Enumerable.Cast(Of WellaBex.CommonData.IDescriptorInfo)(Me)
        End Get
    End Property

#End Region

#Region " Constructors "

    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' The collection is read-only after construction. The flag is lifted just long enough to copy
    ''' the items in, in the order given, and is then restored.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of QuotationDetailFieldInfo))
        IsReadOnly = False
        For Each item As QuotationDetailFieldInfo In list
            Me.Add(item)
        Next
        IsReadOnly = True
    End Sub

#End Region

#Region " Data Access Logic "

    Public Shared Function GetDetailFieldList() As QuotationDetailFieldList
        Return DataPortal.Fetch(Of QuotationDetailFieldList)(Nothing)
    End Function

    ''' <summary>
    ''' Leaves this list unchanged. A SortedBindingList view is sorted by the named property and
    ''' direction, and its order is copied into a new list. For example, sorting by "Order"
    ''' ascending puts a field with Order 1 before one with Order 5.
    ''' </summary>
    Public Function GetSortedDetailFieldList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As QuotationDetailFieldList
        Dim list As New SortedBindingList(Of QuotationDetailFieldInfo)(Me)
        list.ApplySort(propertyName, direction)
        Return New QuotationDetailFieldList(list)
    End Function

#Region " Data Access "

    Private Sub DataPortal_Fetch(ByVal criteria As Object)

        ' SelectAll is called with no filter, so disabled fields are listed too.
        Using reader As New SafeExclusiveDataReader(TQuotationDetailFields.SelectAll())
            Fetch(reader)
        End Using

    End Sub

#Region "Fetch"
    ''' <summary>
    ''' StartFetch and EndFetch bracket the loop. Each row becomes one summary, appended in reader
    ''' order.
    ''' </summary>
    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()

        While reader.Read()
            Me.Add(New QuotationDetailFieldInfo(reader))
        End While

        EndFetch()
    End Sub
#End Region

#End Region

#End Region

End Class
#End Region
