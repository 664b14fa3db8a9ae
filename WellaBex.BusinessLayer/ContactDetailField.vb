' Describes a custom detail field as an editable CSLA object stored through TContactDetailFields,
' covering its name, data type, format, drop-down choices, description, display order and enabled
' flag, plus creation and last-edit times read back from the row. As a root, it is created through
' DataPortal.Create and fetched, saved and deleted by id through the data portal methods below. As
' a child, its parent list builds it straight from a data reader. FetchObject is the single place
' where rows become fields, and FillParameters the single place where fields become table
' arguments, so a new column needs both. Several field interfaces expose the same data, mostly by
' returning these fields.
Imports WellaBex.CommonData
Imports System.ServiceModel
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data

<Serializable()> _
Public Class ContactDetailField
    Inherits CslaBusinessBase(Of ContactDetailField)
    Implements IFieldInfo, IHasAuditInfo, ICustomField, IHasName, ICustomFieldRef

#Region " Business Methods "

    ' Business properties and methods go here

    ' define the structure for criteria
    <Serializable()> _
    Private Class Criteria

        ''' <summary>
        ''' This id is the only key the data portal needs to fetch or delete one row.
        ''' </summary>
        Public ContactDetailFieldId As Guid

        Public Sub New(ByVal id As Guid)
            MyBase.New()

            Me.ContactDetailFieldId = id

        End Sub

    End Class

    ' individual properties

    Private _contactDetailFieldId As Guid = Guid.Empty
    ''' <summary>
    ''' Id, DetailFieldId, GetIdValue and ICustomFieldRef.FieldId all return this same stored id.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _contactDetailFieldId
        End Get
    End Property

    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' ContactDetailFieldId database field, unique identifier for given Contact Detail Field
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property DetailFieldId() As Guid
        Get
            Return _contactDetailFieldId
        End Get
        Set(ByVal value As Guid)
            ' The id is written directly, without PropertyHasChanged, so changing it does not mark
            ' the object dirty; the next insert or update sends whichever id is set at that
            ' moment.
            _contactDetailFieldId = value
        End Set
    End Property

    ' name field
    Private _name As String = String.Empty
    ''' <summary>
    ''' Name database field, name to display for given Contact Detail Field
    ''' </summary>
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, and PropertyHasChanged fires only on a real change;
            ' every string setter here follows this pattern.
            If value Is Nothing Then value = String.Empty

            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ' data type field
    Private _dataType As String = String.Empty
    ''' <summary>
    ''' DataType database field, data type of data to be collected for given Contact Detail Field
    ''' </summary>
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

    ' data format field
    Private _dataFormat As String = String.Empty
    ''' <summary>
    ''' DataFormat database field, format of data to be collected for given Contact Detail Field
    ''' </summary>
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

    ' Possible values in Drop Down
    Private _dropDownValues As String = String.Empty
    ''' <summary>
    ''' DropDownValues database field, data to be displayed in the Drop Down list for given Detail Field
    ''' </summary>
    ''' <remarks>New value per is new line (e.g. values selected to provide choice for "Multiple Selections" datatype)</remarks>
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

    ''' <summary>
    ''' The list always starts with an empty entry so a drop-down can show no selection: "A" and "B"
    ''' on two lines give {"", "A", "B"}, and an empty DropDownValues gives {""}.
    ''' </summary>
    Public ReadOnly Property DropDownValueList() As List(Of String)
        Get
            Dim result As New List(Of String)
            result.Add("")
            Dim values = GetDropDownValueList()
            If values IsNot Nothing Then result.AddRange(values)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' CR and LF are split separately, and RemoveEmptyEntries drops the empty piece between them
    ''' and any blank lines, so "Red\r\nGreen\n\nBlue" gives {"Red","Green","Blue"}. Entries are not
    ''' trimmed. With no text the result is Nothing, not an empty array, so callers must test for
    ''' it.
    ''' </summary>
    Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        If Not String.IsNullOrEmpty(_dropDownValues) Then
            Return _dropDownValues.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        End If
        Return Nothing
    End Function

    ' description field
    Private _description As String = String.Empty
    ''' <summary>
    ''' Description database field, description of given Contact Detail Field
    ''' </summary>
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

    ' order field
    Private _order As Integer = 0
    ''' <summary>
    ''' Order database field, order in which this Contact Detail Field will be displayed
    ''' </summary>
    Public Overloads Property Order() As Integer Implements IOrderedEditableDetail.Order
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

    ''' <summary>
    ''' ICustomFieldDescriptor.Enabled reads the same flag as the editable Enabled property.
    ''' </summary>
    Private ReadOnly Property ICustomFieldDescriptor_Enabled() As Boolean Implements ICustomFieldDescriptor.Enabled
        Get
            Return Enabled
        End Get
    End Property

    ' enabled field
    Private _enabled As Boolean = True
    ''' <summary>
    ''' Enabled database field, true if to be enabled, false if not
    ''' </summary>
    Public Overloads Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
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

    ' assign primary key
    Protected Overrides Function GetIdValue() As Object

        Return _contactDetailFieldId

    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

#End Region

#Region " Authorization Rules "

    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

        ' common validation rules
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        ' Name is required and capped at 32 characters; DataType is required and capped at 25.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("DataType", 25))

        ' DataFormat and Description may be empty but are capped at 50 and 1024 characters;
        ' DropDownValues gets no rule here.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("DataFormat", 50))

        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub

    Protected Overrides Sub AddBusinessRules()

        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' DataPortal.Create uses this constructor. Unlike the reader constructor, it leaves the object
    ''' a root rather than a child.
    ''' </summary>
    Private Sub New()

        ' Prevent direct creation

    End Sub

    Private Sub New(ByVal reader As SafeDataReader)

        ' Rows handed over by a parent list become child objects, which are saved through their
        ' parent rather than on their own.
        MarkAsChild()

        FetchObject(reader)

    End Sub

    Public Shared Function NewContactDetailField() As ContactDetailField

        ' This goes through DataPortal_Create below; Nothing is passed as criteria because a new
        ' field needs none.
        Return DataPortal.Create(Of ContactDetailField)(Nothing)

    End Function

    Friend Shared Function GetContactDetailField(ByVal reader As SafeDataReader) As ContactDetailField

        Return New ContactDetailField(reader)

    End Function

    Public Shared Function GetContactDetailField(ByVal contactDetailFieldId As Guid) As ContactDetailField

        ' Throws KeyNotFoundException when no row has this id.
        Return DataPortal.Fetch(Of ContactDetailField)(New Criteria(contactDetailFieldId))

    End Function

    Public Shared Sub DeleteContactDetailField(ByVal contactDetailFieldId As Guid)

        ' Deletes by id without loading the object first.
        DataPortal.Delete(New Criteria(contactDetailFieldId))

    End Sub

    ''' <summary>
    ''' RunLocal keeps creation on the calling side, since creation touches no database.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)

        ' Rules run while Name and DataType are still empty, so a fresh object starts with both
        ' StringRequired rules broken and IsValid False until both are filled.
        ValidationRules.CheckRules()

        ' A new id is generated only if none is set, so the object has a key before its first
        ' insert.
        If _contactDetailFieldId = Guid.Empty Then _contactDetailFieldId = Guid.NewGuid()

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' The Using block disposes the reader even when the not-found exception is thrown.
        Using dr As New SafeExclusiveDataReader(TContactDetailFields.SelectOne(criteria.ContactDetailFieldId))

            If Not dr.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("ContactDetailField not found: " & criteria.ContactDetailFieldId.ToString())
            End If

            FetchObject(dr)
            ' Rules are rechecked after loading, so stored data that breaks them, such as a
            ' 40-character Name, shows as invalid at once; the reader constructor used for
            ' children does not recheck.
            ValidationRules.CheckRules()

        End Using

    End Sub

#End Region

#Region " Data Access "

    ' creation date field
    Private _creationDate As Date
    ''' <summary>
    ''' Both audit dates are read from the row as UTC and never passed in FillParameters, so they
    ''' change only when the field is fetched again.
    ''' </summary>
    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    ' last edit date field
    Private _lastEditDate As Date
    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        _contactDetailFieldId = dr.GetGuid("ContactDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit value and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        MarkOld(True)

    End Sub

    Protected Overrides Sub DataPortal_Insert()

        Dim args As TContactDetailFields = New TContactDetailFields()
        FillParameters(args)

        ' The table object gets Me as well as the filled values. Afterwards, whatever id the
        ' insert left on the table object becomes this object's id.
        args.Insert(Me)

        ' update the id for the DAA
        _contactDetailFieldId = args.ContactDetailFieldId

    End Sub

    Protected Overrides Sub DataPortal_Update()

        Dim args As TContactDetailFields = New TContactDetailFields()


        ' Only a dirty object is written; saving an unchanged one does nothing here.
        If MyBase.IsDirty Then

            FillParameters(args)

            args.Update(Me)

        End If

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()

        ' Deleting a loaded object reuses the by-id delete with its own id.
        DataPortal_Delete(New Criteria(_contactDetailFieldId))

    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)

        TContactDetailFields.Delete(criteria.ContactDetailFieldId, Settings.DelArgs(ObjectTypeID.Unknown))

    End Sub

    ''' <summary>
    ''' Insert and Update both rely on this copy of every editable field plus the id, so a field
    ''' left out here is not saved.
    ''' </summary>
    Private Sub FillParameters(ByVal detailFieldTable As TContactDetailFields)

        detailFieldTable.Name = _name
        detailFieldTable.DataType = _dataType
        detailFieldTable.DataFormat = _dataFormat
        detailFieldTable.DropDownValues = _dropDownValues
        detailFieldTable.Description = _description
        detailFieldTable.Order = _order
        detailFieldTable.Enabled = _enabled
        detailFieldTable.ContactDetailFieldId = _contactDetailFieldId

    End Sub

    Private ReadOnly Property ICustomFieldRef_FieldId() As Guid Implements ICustomFieldRef.FieldId
        Get
            Return _contactDetailFieldId
        End Get
    End Property

    ''' <summary>
    ''' IFieldInfo.FieldType is the DataType string.
    ''' </summary>
    Private ReadOnly Property IFieldInfo_FieldType() As String Implements IFieldInfo.FieldType
        Get
            Return _dataType
        End Get
    End Property

    ''' <summary>
    ''' SortOrder exposes the display order under the IFieldInfo name.
    ''' </summary>
    Public ReadOnly Property SortOrder() As Integer Implements IFieldInfo.SortOrder
        Get
            Return Order
        End Get
    End Property

#End Region
End Class
