Imports WellaBex.CommonData
Imports WellaBex.DataLayer.TObjectDetailFields
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer

''' <summary>
''' Editable definition of one custom field for an object type. It is checked by the shared
''' rules below and saved through the TObjectDetailFields table object.
''' </summary>
<Serializable()> _
Public Class ObjectDetailField
    Inherits CslaBusinessBase(Of ObjectDetailField)
    Implements IOrderedEditableDetail, ICustomField, IHasAuditInfo

#Region " Business Methods "
    ' user-declared private fields need to be added here
    Private _ObjectDetailFieldId As Guid = Guid.Empty
    ' used as the object's primary key in the database
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _SourceObjectTypeID As Guid
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    ''' <summary>
    ''' Gets the object detail data identifier
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _ObjectDetailFieldId
        End Get
    End Property

    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the object detail data identifier
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property DetailFieldId() As Guid
        Get
            Return _ObjectDetailFieldId
        End Get
        Set(ByVal value As Guid)
            ' Unlike the other setters, this one does not call PropertyHasChanged, so changing
            ' the Id neither marks the object dirty nor re-runs rules.
            _ObjectDetailFieldId = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the source object type identifier
    ''' </summary>
    Public Property SourceObjectTypeID() As Guid
        Get
            Return _SourceObjectTypeID
        End Get
        Set(ByVal value As Guid)
            ' Setters only raise PropertyHasChanged on a real change, so assigning the same
            ' value leaves IsDirty unchanged.
            If _SourceObjectTypeID <> value Then
                _SourceObjectTypeID = value
                PropertyHasChanged("SourceObjectTypeID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the object detail data name
    ''' </summary>
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the comparison and StringRequired treat
            ' null and "" alike.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the object detail data type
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

    ''' <summary>
    ''' Gets or sets the object detail data format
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


    ''' <summary>
    ''' Gets or sets the object detail drop-down values
    ''' </summary>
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
    ''' Gets or sets the object detail data description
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

    ''' <summary>
    ''' Gets or sets the object detail data order
    ''' </summary>
    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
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
    ''' Gets or sets if this field is enabled or not
    ''' </summary>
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

    ''' <summary>
    ''' Returns the Id as Guid.Empty for nonsaved objects
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _ObjectDetailFieldId
    End Function
#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Adds custom validation rules
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub

    ''' <summary>
    ''' Adds custom shared validation rules
    ''' </summary>
    Private Sub AddSharedCustomRules()
    End Sub

    ''' <summary>
    ''' Adds instance validation rules
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        ' Add custom logic after this.
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Adds shared validation rules
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ' Name is required and limited to 32 characters, DataType is required and limited to
        ' 25, DataFormat is limited to 50 and Description to 1024. DropDownValues has no
        ' length rule.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    ''' <summary>
    ''' Adds all shared business rules
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ' Add the rules that are common to save the copying code
        AddSharedCommonRules()

        ' Add custom logic after this.
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Construction "

    ''' <summary>
    ''' Create a new instance of an object
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation
        ' Use shared factory methods instead
    End Sub

    ''' <summary>
    ''' Creates a new object to hold a record from the database
    ''' </summary>
    ''' <param name="reader">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Private Sub New(ByVal reader As SafeDataReader)
        ' Prevent direct creation
        ' Use shared factory methods instead
        MarkAsChild()
        FetchObject(reader)
    End Sub
#End Region

#Region "Factory Methods"
    ''' <summary>
    ''' Creates a new instance of the objects
    ''' </summary>
    Public Shared Function NewObjectDetailField(ByVal key As ObjectDetailDataKey) As ObjectDetailField
        ' The key supplies the Id, type and name. DataType starts as "Text".
        Return DataPortal.Create(Of ObjectDetailField)(key)
    End Function

    ''' <summary>
    ''' Creates a new instance of the objects
    ''' </summary>
    Public Shared Function NewObjectDetailField() As ObjectDetailField
        ' Created without a key: Name and DataType start empty, so the new field breaks the
        ' required rules until they are set.
        Return DataPortal.Create(Of ObjectDetailField)(Nothing)
    End Function

    ''' <summary>
    ''' Creates a new object to hold a record from the database
    ''' </summary>
    ''' <param name="reader">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Friend Shared Function GetObjectDetailField(ByVal reader As SafeDataReader) As ObjectDetailField
        ' Builds a child from the reader's current row. FetchObject marks it as old, so saving
        ' it updates rather than inserts.
        Return New ObjectDetailField(reader)
    End Function

    ''' <summary>
    ''' Gets and Object Detail Data from the database
    ''' </summary>
    ''' <param name="ObjectDetailFieldId">ObjectDetail record to get from the database</param>
    Public Shared Function GetObjectDetailField(ByVal ObjectDetailFieldId As Guid) As ObjectDetailField
        ' When no row matches, the fetched object keeps an empty Id and Nothing is returned.
        ' Asking for Guid.Empty therefore returns an empty object, not Nothing.
        Dim result As ObjectDetailField = DataPortal.Fetch(Of ObjectDetailField)(New Criteria(ObjectDetailFieldId))
        If result.DetailFieldId = ObjectDetailFieldId Then Return result
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes an Object Detail Data from the database
    ''' </summary>
    ''' <param name="ObjectDetailFieldId">ObjectDetail record to get from the database</param>
    Public Shared Sub DeleteObjectDetailField(ByVal ObjectDetailFieldId As Guid)
        DataPortal.Delete(New Criteria(ObjectDetailFieldId))
    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public ObjectDetailFieldId As Guid
        Public Sub New(ByVal ObjectDetailFieldId As Guid)
            Me.ObjectDetailFieldId = ObjectDetailFieldId
        End Sub
    End Class

    ''' <summary>
    ''' Creates a business object defined outsize the physical database.
    ''' Runs locally.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal key As ObjectDetailDataKey)
        _ObjectDetailFieldId = key.FieldID
        _dataType = "Text"
        _SourceObjectTypeID = key.ObjectTypeID
        _name = key.Name

        ' Add this line here to keep the Id the same as what is in the database.
        If _ObjectDetailFieldId = Guid.Empty Then
            _ObjectDetailFieldId = Guid.NewGuid()
        End If
        ' Checked immediately so that an empty Name shows as broken before any edit is made.
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Creates a business object defined outsize the physical database.
    ''' Runs locally.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' Add this line here to keep the Id the same as what is in the database.
        If _ObjectDetailFieldId = Guid.Empty Then
            _ObjectDetailFieldId = Guid.NewGuid()
        End If
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Fetches an object from the physical database
    ''' </summary>
    ''' <param name="criteria">Object that holds information for the record to get</param>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(SelectOne(criteria.ObjectDetailFieldId))
            ' With no row, the fields keep their defaults. GetObjectDetailField relies on the
            ' empty Id to detect this case.
            If dr.Read Then
                FetchObject(dr)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub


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
    ''' Handles the original get of an object, sets all necessary values
    ''' </summary>
    ''' <param name="dr">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        ' Must call the Get methods in the order they were selected
        _ObjectDetailFieldId = dr.GetGuid("ObjectDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        ' Read as a 16-bit value although the Order property is an Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _SourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
        ' Audit dates are read as UTC and exposed read-only. They are never written back by
        ' FillParameters.
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marks the object as saved and clean, so a later Save runs DataPortal_Update instead
        ' of DataPortal_Insert.
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Inserts a new Object Detail Data into the physical database
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim detailFieldTable = New WellaBex.DataLayer.TObjectDetailFields
        FillParameters(detailFieldTable)
        detailFieldTable.Insert(Me)
        ' Takes the ID back from the table object after the insert, replacing the Id generated
        ' on the client.
        _ObjectDetailFieldId = detailFieldTable.DetailFieldID
    End Sub

    ''' <summary>
    ''' Updates an existing Object Detail Data in the physical database if it has changed
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        ' Nothing is written when no property has changed since the fetch or the last save.
        If IsDirty Then
            Dim detailFieldTable = New WellaBex.DataLayer.TObjectDetailFields
            FillParameters(detailFieldTable)
            detailFieldTable.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Deletes Object Detail Data in the physical database
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deletes by the current Id through the same path as the shared
        ' DeleteObjectDetailField.
        DataPortal_Delete(New Criteria(_ObjectDetailFieldId))
    End Sub

    ''' <summary>
    ''' Deletes Object Detail Data in the physical database
    ''' </summary>
    ''' <param name="criteria">Object that holds information for the record to delete</param>
    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        WellaBex.DataLayer.TObjectDetailFields.Delete(criteria.ObjectDetailFieldId)
    End Sub

    ''' <summary>
    ''' Sets all parameters to value stored in memory
    ''' </summary>
    ''' <param name="detailFieldTable">The locked database object to update</param>
    Private Sub FillParameters(ByRef detailFieldTable As WellaBex.DataLayer.TObjectDetailFields)
        ' Must be called in the order they were created at the server
        detailFieldTable.Name = _name
        detailFieldTable.DataType = _dataType
        detailFieldTable.DataFormat = _dataFormat
        detailFieldTable.DropDownValues = _dropDownValues
        detailFieldTable.Description = _description
        detailFieldTable.Order = _order
        detailFieldTable.Enabled = _enabled
        ' The ID is sent on both insert and update, so it must be set before either runs.
        detailFieldTable.DetailFieldID = _ObjectDetailFieldId
        detailFieldTable.SourceObjectTypeID = _SourceObjectTypeID
    End Sub

#End Region


End Class
