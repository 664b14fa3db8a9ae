Imports WellaBex.CommonData

''' <summary>
''' The field description each kind of detail (custom field) value gives, the stored value, and the
''' interface members that read them.
''' </summary>
Partial Public MustInherit Class DetailDataBase(Of T As {Csla.BusinessBase(Of T), ICslaTransition})
    Implements IDetailData

    ''' <summary>
    ''' The stored value (text, number and date parts).
    ''' </summary>
    Protected _fieldData As FieldValue

    ''' <summary>
    ''' While set, DataChanged is held back; _needFireDataChanged records that one is owed.
    ''' </summary>
    <NonSerialized()> Private _suspendDataChanged As Boolean
    <NonSerialized()> Private _needFireDataChanged As Boolean

#Region " Members each detail value defines "

    Public MustOverride ReadOnly Property FieldId() As Guid Implements ICustomFieldRef.FieldId

    Public MustOverride ReadOnly Property FieldName() As String Implements IBusinessDetailData.FieldName, IDescriptorInfo.Name, ILegacyDetailData.FieldName

    Public MustOverride ReadOnly Property FieldType() As String Implements IBusinessDetailData.FieldType, IDescriptorInfo.DataType, ILegacyDetailData.FieldType

    Public MustOverride ReadOnly Property FieldFormat() As String Implements IBusinessDetailData.FieldFormat, IDescriptorInfo.DataFormat, ILegacyDetailData.FieldFormat

    Public MustOverride ReadOnly Property SortOrder() As Integer Implements ICustomFieldDescriptor.SortOrder

    Public MustOverride ReadOnly Property Enabled() As Boolean Implements ICustomFieldDescriptor.Enabled

    ''' <summary>
    ''' The drop-down choices of the field, one a line.
    ''' </summary>
    Protected MustOverride ReadOnly Property FieldDropDownValuesString() As String

    ''' <summary>
    ''' The id of the object the value belongs to.
    ''' </summary>
    Protected MustOverride ReadOnly Property ObjectRefParentId() As Guid

    ''' <summary>
    ''' A copy of the value for the object newParentId.
    ''' </summary>
    Public MustOverride Function Clone(ByVal newParentId As Guid) As T Implements IBusinessDetailData(Of T).Clone

#End Region

#Region " Interface members "

    Private ReadOnly Property IBusinessDetailData_FieldDropDownValues() As List(Of String) Implements IBusinessDetailData.FieldDropDownValues
        Get
            Return FieldDropDownValues
        End Get
    End Property

    Private ReadOnly Property IObjectRef_ParentId() As Guid Implements IObjectRef.ParentId
        Get
            Return ObjectRefParentId
        End Get
    End Property

    Private ReadOnly Property IExtendedDescriptorInfo_FieldAliases() As IEnumerable(Of String) Implements IExtendedDescriptorInfo.FieldAliases
        Get
            Return FieldAliases
        End Get
    End Property

    Private ReadOnly Property IExtendedDescriptorInfo_StrongType() As DAL.DatabaseFieldTypes Implements IExtendedDescriptorInfo.StrongType
        Get
            Return StrongType
        End Get
    End Property

    Private ReadOnly Property IExtendedField_FormattedValue() As String Implements IExtendedField.FormattedValue
        Get
            Return FormattedValue
        End Get
    End Property

    Private Property IExtendedField_UntypedValue() As Object Implements IExtendedField.UntypedValue
        Get
            Return UntypedValue
        End Get
        Set(ByVal value As Object)
            UntypedValue = value
        End Set
    End Property

    Private ReadOnly Property IFieldWithDescription_Descriptor() As IDescriptorInfo Implements IFieldWithDescription.Descriptor
        Get
            Return Descriptor
        End Get
    End Property

    Private ReadOnly Property IDetailData_IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return IsLoading
        End Get
    End Property

#End Region

End Class
