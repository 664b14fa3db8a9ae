' Represents the stored value of one custom detail field for one contact as a CSLA child object.
' Its key, contact id and field id are kept in the _dbData row object, while the field's name,
' type, format, drop-down values, sort order and enabled flag are copied from a
' ContactDetailFieldInfo. Objects are built from a reader row together with the cached field list,
' from field metadata for a contact, or fetched alone by id through the DataPortal.
' Update(contact) stamps the contact id and then inserts or updates _dbData. A loading state can
' show placeholder text until CompleteLoad supplies the real value.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

#Region " ContactDetailData Partial Class "

<Serializable()>
Partial Public Class ContactDetailData
    Inherits DetailDataBase(Of ContactDetailData)
    Implements CommonData.IContactRefObject, CommonData.IHasAuditInfo

    Protected Overrides ReadOnly Property ObjectRefParentId As Guid
        Get
            Return ContactId
        End Get
    End Property

    ''' <summary>
    ''' These private properties read and write straight through to _dbData, so the object's key and
    ''' the row that gets saved can never disagree.
    ''' </summary>
    Private Property _detailDataId As Guid
        Get
            Return _dbData.ContactDetailDataId
        End Get
        Set(ByVal value As Guid)
            _dbData.ContactDetailDataId = value
        End Set
    End Property

    Private Property _detailFieldId As Guid
        Get
            Return _dbData.ContactDetailFieldId
        End Get
        Set(ByVal value As Guid)
            _dbData.ContactDetailFieldId = value
        End Set
    End Property

    Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
        ' Copies the scope's stamp into the row and raises a change notification for Data, so the
        ' stamp change is reported as a change to the value.
        _dbData.DetailsStamp = scope.Stamp
        Me.PropertyHasChanged("Data")
    End Sub

    Private Property _contactId As Guid
        Get
            Return _dbData.ContactId
        End Get
        Set(ByVal value As Guid)
            _dbData.ContactId = value
        End Set
    End Property

    Public Overrides ReadOnly Property Enabled As Boolean
        Get
            Return _enabled
        End Get
    End Property

    Public Overrides ReadOnly Property SortOrder As Integer
        Get
            Return _sortOrder
        End Get
    End Property

    <DataObjectField(True, True)>
    Public ReadOnly Property DetailDataFieldId As Guid
        Get
            Return _detailDataId
        End Get
    End Property

    Public Overrides ReadOnly Property FieldName As String
        Get
            Return _fieldName
        End Get
    End Property

    Public Overrides ReadOnly Property FieldType As String
        Get
            Return _fieldType
        End Get
    End Property

    Public Overrides ReadOnly Property FieldFormat As String
        Get
            Return _fieldFormat
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldDropDownValuesString As String
        Get
            Return _fieldDropDownValues
        End Get
    End Property

    Public Property Data As Object
        Get
            ' While loading, the getter returns LoadingStub.Empty, so _loadingData never reaches
            ' callers through Data, only through LegacyData.
            If _isLoading Then
                Return LoadingStub.Empty
            Else
                Return LegacyData
            End If
        End Get
        Set(ByVal value As Object)
            ' Stores the string form of the value, and Nothing becomes an empty string. Setting
            ' 42, for example, stores "42".
            If value Is Nothing Then
                LegacyData = String.Empty
            Else
                LegacyData = value.ToString
            End If
        End Set
    End Property

    Public Overloads Sub ImportValue(ByVal fieldValue As CommonData.FieldValue)

        ' Clears the loading flag first, so that the Data getter reports the imported value.
        _isLoading = False
        Value = fieldValue

    End Sub

    Public Overloads Sub ImportValue(ByVal field As UiApiField)
        ImportValue(field.FieldValue)
    End Sub

    Public Overrides Function Clone(ByVal newContactID As Guid) As ContactDetailData

        ' Makes a shallow copy, then sets the new contact id through _contactId, which writes into
        ' _dbData.
        Dim d As ContactDetailData = CType(MemberwiseClone(), ContactDetailData)
        d._contactId = newContactID
        Return d
    End Function

    Public ReadOnly Property ContactId As Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    Public Overrides ReadOnly Property FieldId As Guid
        Get
            Return _detailFieldId
        End Get
    End Property

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return _detailDataId
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object

        Return _detailDataId

    End Function

    ''' <summary>
    ''' Sets the key and the value together. Unlike CompleteLoad, it leaves the loading flag and the
    ''' dirty state alone.
    ''' </summary>
    Friend Sub SetIDandData(ByVal id As Guid, ByVal data As CommonData.FieldValue)

        _detailDataId = id
        SetFieldValue(data)

    End Sub

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()

        ' call custom rules
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()

        ' add common rules
        AddSharedCommonRules()

        ' call custom rules
        AddSharedCustomRules()
    End Sub


#End Region

#Region " Factory Methods "

    Private Sub New()

    End Sub
    Private Sub New(ByVal reader As SafeDataReader, list As ContactDetailFieldList)
        ' Marks the object as a child before loading, so it is saved through its parent rather
        ' than on its own.
        MarkAsChild()
        FetchObject(reader, list)
    End Sub

    Public Sub New(ByVal contactID As Guid, source As ContactDetailFieldInfo)
        ' Takes all field metadata from the given ContactDetailFieldInfo. The detail data id is
        ' not set here, so the first save inserts a new row.
        Me.New(contactID, source.Id, source.Name, source.DataType, source.DataFormat, source.DropDownValues, source.SortOrder, source.Enabled)
    End Sub

    Private Sub New(ByVal contactId As Guid, ByVal fieldId As Guid,
                    fieldName As String, fieldType As String, fieldFormat As String, fieldDDV As String, sortOrder As Integer, enabled As Boolean)

        With Me
            .MarkAsChild()
            ._contactId = contactId
            ._detailFieldId = fieldId
            _fieldName = fieldName
            _fieldType = fieldType
            _fieldFormat = fieldFormat
            _fieldDropDownValues = fieldDDV
            _sortOrder = sortOrder
            _enabled = enabled
            ' Because the object is marked old rather than new, DataPortal_Update chooses an
            ' insert only from the empty ContactDetailDataId.
            .MarkOld(True)
        End With

    End Sub

    Protected Overrides Sub OnPropertyChanged(propertyName As String)

        MyBase.OnPropertyChanged(propertyName)

    End Sub

    Protected Overrides Sub OnIsDirtyChanged()

        MyBase.OnIsDirtyChanged()

    End Sub

    Friend Shared Function GetContactDetailData(ByVal reader As SafeDataReader, list As ContactDetailFieldList) As ContactDetailData
        Return New ContactDetailData(reader, list)
    End Function

    Friend Shared Function GetContactDetailData(ByVal contactId As Guid, ByVal fieldId As Guid,
                                                fieldName As String, fieldType As String, fieldFormat As String, fieldDDV As String, sortOrder As Integer, enabled As Boolean) As ContactDetailData
        Return New ContactDetailData(contactId, fieldId, fieldName, fieldType, fieldFormat, fieldDDV, sortOrder, enabled)
    End Function

    Public Shared Function GetContactDetailData(ByVal detailDataFieldId As Guid) As ContactDetailData

        ' If no row was read, FetchObject never ran and the returned id normally differs, so
        ' Nothing is returned.
        Dim _value As ContactDetailData = DataPortal.Fetch(Of ContactDetailData)(New Criteria(detailDataFieldId))
        'mark sure we got the correct object back from the database
        If _value.DetailDataFieldId <> detailDataFieldId Then
            Return Nothing
        End If
        Return (_value)

    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' The cached field list supplies the metadata for the row. At most one row is read, and
        ' rules are checked only when a row was found.
        Dim list As ContactDetailFieldList = GlobalCache.Instance.GetContactDetailFieldList
        Using dr As New SafeExclusiveDataReader(TContactDetailData.SelectOne(criteria.ContactDetailDataFieldId))

            If dr.Read Then
                FetchObject(dr, list)
                ValidationRules.CheckRules()

            End If
        End Using

    End Sub

    Public ReadOnly Property CreationDate As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader, list As ContactDetailFieldList)
        ' load child object from the database row
        ' The order is important. must load keys first!


        Try
            ' Key and audit columns are read inside the Try. If one fails, the remaining reads in
            ' the block are skipped silently and the values already read are kept.
            _detailDataId = dr.GetGuid("ContactDetailDataId")
            _contactId = dr.GetGuid("ContactId")
            _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            _creationDate = dr.GetDateTimeUtc("CreationDate")
        Catch ex As Exception
            'workaround if this part of the object was just created via copy from an existing instance
        End Try
        ' Read outside the Try, so this column must always be present.
        _detailFieldId = dr.GetGuid("ContactDetailFieldId")
        Dim f As ContactDetailFieldInfo = list.Find(_detailFieldId)
        ' If the field id is not in the list, neither the metadata nor the value is loaded,
        ' although the object is still marked old.
        If f IsNot Nothing Then
            _fieldName = f.Name
            _fieldType = f.DataType
            _fieldFormat = f.DataFormat
            _fieldDropDownValues = f.DropDownValues
            _sortOrder = f.SortOrder
            _enabled = f.Enabled
            ReadFieldValue(dr, False)
        End If

        MarkOld(True)
    End Sub

#End Region

#Region " Data Access "

    Friend ReadOnly Property DbData As TContactDetailData
        Get
            Return _dbData
        End Get
    End Property

    Protected Overrides Sub OnFieldDataChanged()

        ' In explicit mode, text, date and numeric parts go to separate columns. Otherwise the
        ' single Data column holds a value converted according to _fieldType.
        If ConnectionManager.CustomFieldsExplicit Then
            _dbData.Data = Value.Data
            _dbData.DateData = Value.Date
            _dbData.NumericData = Value.Numeric
        Else
            _dbData.Data = UserFieldsHelper.GetDbValue(_fieldType, Value.Data)
        End If

    End Sub

    Protected Overrides Sub DataPortal_Update()

        'exit now if no changes were made
        If Not Me.IsDirty Then Exit Sub

        'the field definition will create itself and is empty, so in the first save we will not have a key
        If _dbData.ContactDetailDataId = Guid.Empty OrElse IsNew Then
            ' Insert assigns the new key inside _dbData, and it is copied back so later saves take
            ' the update branch.
            _dbData.Insert(Me)
            _detailDataId = _dbData.ContactDetailDataId
        Else
            _dbData.Update(Me)
        End If

        ' Runs after both the insert and the update branches, but not when the early exit for a
        ' clean object is taken.
        ObjectFeatures.Update(Me)

    End Sub

    Friend Overloads Sub Update(ByVal contact As Contact)

        ' Takes the contact id from the parent before saving, so a row created for a new contact
        ' gets that contact's id.
        _contactId = contact.ContactId
        DataPortal_Update()
        ' After saving, the object is marked old so it is no longer treated as new.
        MarkOld(True)
    End Sub


    ''' <summary>
    ''' State-less updating to avoid permanent data waterfall in pocking db bound grids
    ''' too slow :-/
    ''' </summary>
    Public Sub CompleteLoad(ByVal fieldID As Guid, ByVal data As CommonData.FieldValue)

        _detailDataId = fieldID
        SetFieldValue(data)
        _isLoading = False
        ' Marking the object clean keeps the value just loaded from counting as an unsaved change.
        MarkClean()
    End Sub


    Public Sub MarkAsLoading(ByVal text As String)

        ' The text is shown through LegacyData while loading, and marking the object clean keeps
        ' the switch into loading from counting as a pending change.
        _loadingData = text
        _isLoading = True
        MarkClean()
    End Sub

    Public Overrides ReadOnly Property IsLoading As Boolean
        Get
            Return _isLoading
        End Get
    End Property

    Public Property LegacyData As String
        Get
            ' Placeholder text is returned only when loading and the text is non-empty. Otherwise
            ' the base value is returned, even while loading.
            If _isLoading AndAlso Not String.IsNullOrEmpty(_loadingData) Then
                Return _loadingData
            End If

            Return MyBase.Data
        End Get
        Set(ByVal value As String)
            MyBase.Data = value
        End Set
    End Property

#End Region

End Class

Partial Public Class ContactDetailData

    <Serializable()>
    Partial Protected Class Criteria

        Sub New(ByVal detailDataFieldId As Guid)

            ' Carries the detail data id that DataPortal_Fetch passes to
            ' TContactDetailData.SelectOne.
            ContactDetailDataFieldId = detailDataFieldId

        End Sub

    End Class

    Partial Protected Class RootCriteria

        Sub New(ByVal contactId As Guid, ByVal contactDetailFieldId As Guid)

            Me.ContactId = contactId
            Me.ContactDetailFieldId = contactDetailFieldId

        End Sub

    End Class

End Class

#End Region
