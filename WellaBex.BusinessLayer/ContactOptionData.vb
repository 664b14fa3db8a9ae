Imports System.Collections.Generic
Imports System.ComponentModel
Imports WellaBex.DataLayer
Imports Csla

<Serializable()> _
Public Class ContactOptionData
    Inherits CslaBusinessBase(Of ContactOptionData)
    Implements IDetailData, ILegacyDetailData, CommonData.IContactRefObject, CommonData.IObjectRef, CommonData.ICustomFieldRef, CommonData.IHasAuditInfo, CommonData.ILoadingObject

    Private _optionDataId As Guid = Guid.Empty                      'ContactOptionData Table Key
    Private _optionFieldId As Guid = Guid.Empty                     'ContactOptionField Key generated from default criteria factories
    Private _contactId As Guid = Guid.Empty
    Private _data As String = String.Empty
    Private _fieldName As String = String.Empty                       'ContactOptionField Name generated from default criteria factories
    Private _fieldType As String = String.Empty                       'ContactOptionField Type generated from default criteria factories
    Private _fieldFormat As String = String.Empty                     'ContactOptionField Format generated from default criteria factories
    Private _fieldDropDownValues As String = String.Empty            'ContactOptionField DropDownValues generated from default criteria factories

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

#Region " Public Properties "


    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _optionDataId
        End Get
    End Property


    ''' <summary>
    ''' Returns the Id of the current Contact Option Data
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataObjectField(True, True)> _
    Public ReadOnly Property ContactOptionDataFieldId() As Guid
        Get
            Return _optionDataId
        End Get
    End Property

    ''' <summary>
    ''' Returns the Main Entity (Contact) CustomField Name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FieldName() As String Implements ILegacyDetailData.FieldName
        Get
            Return _fieldName
        End Get
    End Property

    ''' <summary>
    ''' Returns the Main Entity (Contact) CustomField Type.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FieldType() As String Implements ILegacyDetailData.FieldType
        Get
            Return _fieldType
        End Get
    End Property

    ''' <summary>
    ''' Returns the Main Entity (Contact) CustomField Format.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FieldFormat() As String Implements ILegacyDetailData.FieldFormat
        Get
            Return _fieldFormat
        End Get
    End Property

    ''' <summary>
    ''' The list is rebuilt from the stored text on every read, including each Data or
    ''' FormatedData read of a drop-down field.
    ''' </summary>
    Public ReadOnly Property FieldDropDownValues() As List(Of String) Implements ILegacyDetailData.FieldDropDownValues
        Get
            Dim list As New List(Of String)
            ' The leading "" means an empty value always counts as a valid choice.
            list.Add("")        'add null string as first element
            ' Values are split on CR and LF with empty entries removed. For example
            ' "Red\r\nBlue\n\nGreen" becomes "", "Red", "Blue", "Green". Both line-ending
            ' styles give the same list.
            list.AddRange(_fieldDropDownValues.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
            Return list
        End Get
    End Property


    ''' <summary>
    ''' Returns the Data assigned from the user to the Contact CustomField.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Data() As String Implements ILegacyDetailData.Data
        Get
            ' Reading a drop-down value that is not in the current list clears it to "". This
            ' does not call PropertyHasChanged, so the cleared value reaches storage only if
            ' something else makes the object dirty.
            If _fieldType = "DropDown" Then           'If this option data have a DropDown type
                If Not FieldDropDownValues.Contains(_data) Then          'and the drop down values list does not contain the selected value
                    _data = ""                                      'set the data value to empty string
                End If
            End If
            Return _data
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _data <> value Then
                _data = value
                PropertyHasChanged("Data")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Contact CustomField Data Assigned to the Contact.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FormatedData() As String
        Get
            If _fieldType = "DropDown" Then           'If this option data have a DropDown type
                If Not FieldDropDownValues.Contains(_data) Then          'and the drop down values list does not contain the selected value
                    _data = ""                                      'set the data value to empty string
                End If
            End If
            ' The view form depends on the field type, format and id. It can differ from the
            ' raw _data.
            Return UserFieldsHelper.GetViewValue(_fieldType, _fieldFormat, _data, _optionFieldId)
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            ' The new value is compared against the formatted form, not the raw one. It is
            ' then stored raw. GetDbValue converts it only when saved.
            If Not String.Equals(Me.FormatedData, value) Then
                _data = value
                ' Only "FormatedData" is raised here, not "Data".
                PropertyHasChanged("FormatedData")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the Contact's Id
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ContactId() As Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    Public ReadOnly Property ContactOptionFieldId As Guid
        Get
            Return _optionFieldId
        End Get
    End Property
    '-----------------------------------------------------------------------
    '                        Base Overrides and Overloads                   '
    '-----------------------------------------------------------------------

    Protected Overrides Function GetIdValue() As Object
        Return _optionFieldId
    End Function

#Region " CLASS RULES (Validation and Authorization) "

    ''' <summary>
    ''' Custom Business Rules Validations.
    ''' </summary>
    ''' <remarks>Custom Validation that cannot be expressed in validation rules needs to be added here. Common rules need to be added in the Shared Common Rules Method, not here.</remarks>
    Private Sub AddCustomRules()
        ' insert custom rules not expressed as validation rules here
    End Sub

    ''' <summary>
    ''' Custom Shared (also for CriteriaButectBase) business rules.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()
        Me.AddSharedCommonRules()
        Me.AddSharedCustomRules()
    End Sub

#End Region

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        Me.MarkAsChild()
        Me.FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Gets a new ContactOptionData object based on the specified criteria.
    ''' </summary>
    ''' <param name="reader">The safe data reader</param>
    ''' <returns>A new ContactOptionData object validated and ready for processing.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetContactOptionData(ByVal reader As Csla.Data.SafeDataReader) As ContactOptionData
        Return New ContactOptionData(reader)
    End Function

    ''' <summary>
    ''' Gets the specified ContactOptionData object based on the corresponding data fieldId.
    ''' </summary>
    ''' <param name="optionDataFieldId">The Data fieldId.</param>
    ''' <returns>An ContactOptionData object.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetContactOptionData(ByVal optionDataFieldId As Guid) As ContactOptionData
        Return DataPortal.Fetch(Of ContactOptionData)(New Criteria(optionDataFieldId))
    End Function

#End Region

#Region " Retrieve Methods "

    ''' <summary>
    ''' Loads a ContactOptionData object from the database, based on given criteria.
    ''' </summary>
    ''' <param name="criteria">ContactOptionField Id.</param>
    ''' <remarks></remarks>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Assumes the row exists. Read's result is not checked before the columns are read.
        Using dr As New SafeExclusiveDataReader(TContactOptionData.SelectOne(criteria.ContactOptionDataFieldId))
            dr.Read()
            Me.FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

#End Region

#Region " CRUD Methods "

    Public ReadOnly Property CreationDate() As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Loads a ContactOptionData object from the given SafeDataReader.
    ''' </summary>
    ''' <param name="dr">The SafeDataReader to use.</param>
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        ' If any read in this block throws, the exception is passed on to the caller and loading
        ' stops, so the object is not marked as existing and clean.
        Try
            'ContactOptionData Table Key
            Me._optionDataId = dr.GetGuid("ContactOptionDataId")
            Me._contactId = dr.GetGuid("ContactId")
            Me._data = dr.GetString("Data")      'ContactOptionData Data assigned to this contact
            _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            _creationDate = dr.GetDateTimeUtc("CreationDate")
        Catch ex As Exception
            Throw
        End Try

        'ContactOptionField Table Key generated from default criteria factories
        Me._optionFieldId = dr.GetGuid("ContactOptionFieldId")

        'ContactOptionField Name generated from default criteria factories
        Me._fieldName = dr.GetString("Name")

        'ContactOptionField Type generated from default criteria factories
        Me._fieldType = dr.GetString("DataType")

        'ContactOptionField Format generated from default criteria factories
        Me._fieldFormat = dr.GetString("DataFormat")

        'ContactOptionField DropDownValues generated from default criteria factories
        Me._fieldDropDownValues = dr.GetString("DropDownValues")

        ' The object is marked old even when the data columns are null. A save then takes
        ' the insert path below only because of the empty id.
        Me.MarkOld()
    End Sub

#End Region

#Region " Data Update "

    Public Sub ImportData(ByVal source As ILegacyDetailData) Implements ILegacyDetailData.ImportData
        ' The value goes through the Data setter, so Nothing becomes "" and a real change
        ' marks the object dirty.
        Data = source.Data
    End Sub

    Protected Overrides Sub DataPortal_Update()
        If Me.IsDirty Then
            Dim updData As New TContactOptionData

            FillParameters(updData)
            ' An empty id is treated like a new object. The value gets inserted instead of
            ' updated.
            If updData.ContactOptionDataId = Guid.Empty OrElse Me.IsNew Then
                updData.Insert(Me)
                ' The id assigned by the data layer is kept so the next save updates that row.
                _optionDataId = updData.ContactOptionDataId
            Else
                updData.Update(Me)
            End If
            ' This runs after the insert or update, and only when dirty.
            WellaBex.BusinessLayer.ObjectFeatures.Update(Of ContactOptionData)(Me)
        End If
    End Sub

    Friend Sub Update(ByVal contact As Contact)
        ' The contact id is stamped before the write so the value is stored under the given
        ' contact. DataPortal_Update is called directly, and MarkOld then clears the dirty and
        ' new state.
        Me._contactId = contact.ContactId()
        DataPortal_Update()
        MarkOld()
    End Sub

    ''' <summary>
    ''' Fills in the data parameters required for the specified ContactOptionData object.
    ''' </summary>
    ''' <param name="optionalDataTable">The ContactOptionData object.</param>
    ''' <remarks></remarks>
    Private Sub FillParameters(ByVal optionalDataTable As DataLayer.TContactOptionData)

        optionalDataTable.ContactOptionDataId = Me._optionDataId
        optionalDataTable.ContactOptionFieldId = Me._optionFieldId
        ' The stored form depends on the field type, so the saved text can differ from _data.
        optionalDataTable.Data = UserFieldsHelper.GetDbValue(_fieldType, Me._data)
        optionalDataTable.ContactId = Me._contactId

    End Sub

#End Region


#Region " ILoadingObject "

    Private _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements CommonData.ILoadingObject.IsLoading, IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property


    Friend Sub New(ByVal data As String)
        ' This is a placeholder row. The given text fills both the field name and the value.
        ' It is marked old, so it is not inserted.
        Me._isLoading = True
        Me._fieldName = data
        Me._data = data
        Me.MarkAsChild()
        Me.MarkOld()
    End Sub
#End Region

#Region "IObjectRef"
    ''' <summary>
    ''' For IObjectRef the parent is the contact this value belongs to.
    ''' </summary>
    Private ReadOnly Property ParentId As System.Guid Implements CommonData.IObjectRef.ParentId
        Get
            Return ContactId
        End Get
    End Property
#End Region

#Region "ICustomFieldRef"
    ''' <summary>
    ''' For ICustomFieldRef the field is the field definition, not this value row.
    ''' </summary>
    Private ReadOnly Property ICustomFieldRef_FieldId As System.Guid Implements CommonData.ICustomFieldRef.FieldId
        Get
            Return ContactOptionFieldId
        End Get
    End Property
#End Region


#Region " Criteria Classes "

    ''' <summary>
    ''' The carried id is passed to SelectOne on the data table to load one value row.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public ContactOptionDataFieldId As Guid
        Public Sub New(ByVal optionDataFieldId As Guid)
            Me.ContactOptionDataFieldId = optionDataFieldId
        End Sub
    End Class
    'This class is used to avoid name conflict with the ContactOptionData Criteria
    Protected Class RootCriteria
        Public ContactId As Guid
        Public ContactOptionFieldId As Guid
        Public Sub New(ByVal contactId As Guid, ByVal contactOptionFieldId As Guid)
            Me.ContactId = contactId
            Me.ContactOptionFieldId = contactOptionFieldId
        End Sub
    End Class

#End Region

End Class


''' <summary>
''' ContactOptionField object business layer class.
''' </summary>
''' <remarks>
''' </remarks>
<Serializable()> _
Public Class ContactOptionField
    Inherits CslaBusinessBase(Of ContactOptionField)
    Implements ICustomField, CommonData.IHasAuditInfo

    Private _contactOptionFieldId As Guid = Guid.Empty               'ContactOptionField Table Key
    Private _name As String = String.Empty                                    'ContactOptionField Name
    Private _description As String = String.Empty                      'Option Field Description
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

#Region " Public Properties "

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _contactOptionFieldId
        End Get
    End Property


    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property


    ''' <summary>
    ''' gets or sets the Option Field Primary Key
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataObjectField(True, True)> _
    Public Property ContactOptionFieldId() As Guid
        Get
            Return _contactOptionFieldId
        End Get
        Set(ByVal value As Guid)
            ' This does not call PropertyHasChanged. Setting the id alone does not make the
            ' object dirty.
            Me._contactOptionFieldId = value
        End Set
    End Property

    ''' <summary>
    ''' gets or sets the Option Field Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' gets or sets the Option Field Data Type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' gets or sets the Option Field Data Format
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' gets or sets the Option Field DropDownValues
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' gets or sets the Option Field Description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' gets or sets the Option Field Order which display it
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' Returns True if the Option Field is enable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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


    '-----------------------------------------------------------------------
    '                        Base Overrides and Overloads                   '
    '-----------------------------------------------------------------------

    Protected Overrides Function GetIdValue() As Object
        Return _contactOptionFieldId
    End Function

#End Region

#Region " CLASS RULES (Validation and Authorization) "

    ''' <summary>
    ''' Custom Business Rules Validations.
    ''' </summary>
    ''' <remarks>Custom Validation that cannot be expressed in validation rules needs to be added here. Common rules need to be added in the Shared Common Rules Method, not here.</remarks>
    Private Sub AddCustomRules()
        ' insert custom rules not expressed as validation rules here
    End Sub

    ''' <summary>
    ''' Custom Shared (also for CriteriaButectBase) business rules.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' Name needs 1 to 32 characters and DataType 1 to 25. DataFormat allows up to 50
        ' characters and Description up to 1024. DropDownValues has no limit.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("DataFormat", 50))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        Me.AddSharedCommonRules()
        Me.AddSharedCustomRules()
    End Sub

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Friend Sub New(ByVal reader As Csla.Data.SafeDataReader)
        Me.MarkAsChild()
        Me.FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Creates a new ContactOptionField to be stored in the DB.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NewContactOptionField() As ContactOptionField
        Dim contactOptionField As ContactOptionField

        ' Creation needs no criteria.
        contactOptionField = Csla.DataPortal.Create(Of ContactOptionField)(Nothing)
        Return contactOptionField
    End Function

    ''' <summary>
    ''' Gets a new ContactOptionField object based on the specified criteria.
    ''' </summary>
    ''' <param name="reader">The safe data reader</param>
    ''' <returns>A new ContactOptionField object validated and ready for processing.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetContactOptionField(ByVal reader As Csla.Data.SafeDataReader) As ContactOptionField
        Return New ContactOptionField(reader)
    End Function

    ''' <summary>
    ''' Gets the specified ContactOptionField object based on the corresponding ID.
    ''' </summary>
    ''' <param name="contactOptionFieldId">The Option Field primary key.</param>
    ''' <returns>An ContactOptionField object.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetContactOptionField(ByVal contactOptionFieldId As Guid) As ContactOptionField
        Return DataPortal.Fetch(Of ContactOptionField)(New Criteria(contactOptionFieldId))
    End Function

    ''' <summary>
    ''' Deletes the specified ContactOptionField from the database.
    ''' </summary>
    ''' <param name="contactOptionFieldId">The ContactOptionField's primary key id.</param>
    ''' <remarks></remarks>
    Public Shared Sub DeleteContactOptionField(ByVal contactOptionFieldId As Guid)
        DataPortal.Delete(New Criteria(contactOptionFieldId))
    End Sub

#End Region

#Region " Create Methods "

    ''' <summary>
    ''' Initializes the child ContactOptionField.
    ''' </summary>
    ''' <param name="criteria"></param>
    ''' <remarks></remarks>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' An id that is already set is kept. Otherwise a new one is generated.
        If Me._contactOptionFieldId = Guid.Empty Then
            Me._contactOptionFieldId = System.Guid.NewGuid
        End If
        ' Rules are checked at creation, so a new field starts invalid until Name and DataType
        ' are filled.
        ValidationRules.CheckRules()
    End Sub

#End Region

#Region " Retrieve Methods "

    ''' <summary>
    ''' Loads a ContactOptionField object from the database, based on given criteria.
    ''' </summary>
    ''' <param name="criteria">The ContactOptionField criteria.</param>
    ''' <remarks></remarks>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TContactOptionFields.SelectOne(criteria.ContactOptionFieldId))
            If Not dr.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("ContactOptionField not found: " & criteria.ContactOptionFieldId.ToString())
            End If
            Me.FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

#End Region

#Region " CRUD Methods "

    Public ReadOnly Property CreationDate() As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Loads a ContactOptionField object from the given SafeDataReader.
    ''' </summary>
    ''' <param name="dr">The SafeDataReader to use.</param>
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        Me._contactOptionFieldId = dr.GetGuid("ContactOptionFieldId")
        Me._name = dr.GetString("Name")
        Me._dataType = dr.GetString("DataType")
        Me._dataFormat = dr.GetString("DataFormat")
        Me._dropDownValues = dr.GetString("DropDownValues")
        Me._description = dr.GetString("Description")
        ' Order is read as a 16-bit value, so only -32768 to 32767 come back from the store.
        Me._order = dr.GetInt16("Order")
        Me._enabled = dr.GetBoolean("Enabled")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marked old after loading so the values read do not count as changes.
        MarkOld()
    End Sub

    ''' <summary>
    ''' Inserts a new ContactOptionField object in the database.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DataPortal_Insert()
        Dim insData As New TContactOptionFields

        FillParameters(insData)
        insData.Insert(Me)
        ' The id reported by the data layer after the insert replaces the local one.
        Me._contactOptionFieldId = insData.ContactOptionFieldId()
    End Sub

    ''' <summary>
    ''' Updates in the database all changes made to the ContactOptionField object.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DataPortal_Update()
        Dim updData As New TContactOptionFields

        ' Only a dirty field is written, so an unchanged save does nothing in the store.
        If Me.IsDirty Then
            FillParameters(updData)
            updData.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Self deletes the ContactOptionField object from database.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(Me._contactOptionFieldId))
    End Sub

    ''' <summary>
    ''' Deletes the ContactOptionField object from database based on the specified criteria.
    ''' </summary>
    ''' <param name="criteria">The ContactOptionField criteria.</param>
    ''' <remarks></remarks>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Deletion is by id. DeleteSelf and the shared DeleteContactOptionField both end here.
        TContactOptionFields.Delete(criteria.ContactOptionFieldId, Settings.DelArgs(CommonData.ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' Fills in the data parameters required for the specified ContactOptionField object.
    ''' </summary>
    ''' <param name="optionFieldTable">The ContactOptionField object.</param>
    ''' <remarks></remarks>
    Private Sub FillParameters(ByVal optionFieldTable As DataLayer.TContactOptionFields)
        optionFieldTable.Name = Me._name
        optionFieldTable.DataType = Me._dataType
        optionFieldTable.DataFormat = Me._dataFormat
        optionFieldTable.DropDownValues = Me._dropDownValues
        optionFieldTable.Description = Me._description
        optionFieldTable.Order = Me._order
        optionFieldTable.Enabled = Me._enabled
        optionFieldTable.ContactOptionFieldId = Me._contactOptionFieldId
    End Sub

#End Region

#Region " Criteria Class "

    <Serializable()> _
    Private Class Criteria
        Public ContactOptionFieldId As Guid
        Public Sub New(ByVal contactOptionFieldId As Guid)
            Me.ContactOptionFieldId = contactOptionFieldId
        End Sub
    End Class


#End Region

End Class
