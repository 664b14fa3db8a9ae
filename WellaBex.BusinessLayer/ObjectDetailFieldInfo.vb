Imports WellaBex.CommonData
Imports WellaBex.DataLayer.TObjectDetailFields
Imports WellaBex.DataLayer.DALUtilities
Imports Csla
Imports Csla.Data

''' <summary>
''' Read-only snapshot of a field definition, used for lists and lookups. ReflectAsField gives
''' an editable copy.
''' </summary>
<Serializable()> _
Public Class ObjectDetailFieldInfo
    Inherits ReadOnlyBase(Of ObjectDetailFieldInfo)
    Implements ILegacyFieldInfo, Commondata.IDescriptorInfo, ICustomFieldMoniker

#Region " Business Methods "

    ' define variables for each field
    Private _ObjectDetailFieldId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty
    Private _sourceObjectTypeID As Guid
    Public ReadOnly Property SourceObjectTypeID() As Guid
        Get
            Return _sourceObjectTypeID
        End Get
    End Property


    ''' <summary>
    ''' Gets the object detail data identifier
    ''' </summary>
    Public ReadOnly Property DetailFieldId() As Guid
        Get
            Return _ObjectDetailFieldId
        End Get
    End Property

    ''' <summary>
    ''' All Id members return the same DetailFieldId.
    ''' </summary>
    Private ReadOnly Property IHasID_Id() As Guid Implements IHasId.Id
        Get
            Return DetailFieldId
        End Get
    End Property

    Private ReadOnly Property ICustomFieldRef_FieldId() As Guid Implements ICustomFieldRef.FieldId
        Get
            Return DetailFieldId
        End Get
    End Property

    ''' <summary>
    ''' Gets the object detail data name
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IDescriptorInfo.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property DataType() As String Implements ILegacyFieldInfo.DataType
        Get
            Return _dataType
        End Get
    End Property

    Private ReadOnly Property FieldType As String Implements IFieldInfo.FieldType
        Get
            Return DataType
        End Get
    End Property

    Private ReadOnly Property IDescriptorInfo_DataType As String
        Get
            Return DataType
        End Get
    End Property
    ''' <summary>
    ''' Gets the object detail data type format
    ''' </summary>

    Public ReadOnly Property DataFormat() As String Implements ILegacyFieldInfo.DataFormat
        Get
            ' Numeric user field types always report an empty format, whatever DataFormat
            ' holds. Other types return the stored value.
            Dim DBType As DAL.DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(Me)
            If DBType = DAL.DatabaseFieldTypes.UserNumberField_0 Then Return ""
            If DBType = DAL.DatabaseFieldTypes.UserNumberField_1 Then Return ""
            If DBType = DAL.DatabaseFieldTypes.UserNumberField_2 Then Return ""
            If DBType = DAL.DatabaseFieldTypes.UserNumberField_4 Then Return ""
            If DBType = DAL.DatabaseFieldTypes.UserNumberField_Percent Then Return ""

            Return _dataFormat
        End Get
    End Property
    ''' <summary>
    ''' gets the dropdown values
    ''' </summary>
    Public ReadOnly Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
    End Property
    ''' <summary>
    ''' Gets the dropdown values as a list, starting with an empty entry
    ''' </summary>
    Public ReadOnly Property DropDownValueList() As List(Of String)
        Get
            ' The leading "" is added here only. GetDropDownValueList returns the stored
            ' values without it.
            Dim result = New List(Of String)
            result.Add("")
            result.AddRange(GetDropDownValueList())
            Return result
        End Get
    End Property

    Private Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        ' Values are split on CR and LF with empty parts dropped, so CRLF and LF line endings
        ' both work. For example, "Red" CRLF "Blue" LF LF "Green" gives Red, Blue, Green, and
        ' an empty DropDownValues gives no values.
        Return _dropDownValues.Split(New Char() {CChar(vbCr), CChar(vbLf)}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Gets the object detail data description
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    ''' <summary>
    ''' Gets the object detail data order
    ''' </summary>
    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

    ''' <summary>
    ''' Gets if this field is enabled or not
    ''' </summary>
    Public ReadOnly Property Enabled() As Boolean Implements ILegacyFieldInfo.Enabled
        Get
            Return _enabled
        End Get
    End Property

    ''' <summary>
    ''' Returns the Id as Guid.Empty for nonsaved objects
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _ObjectDetailFieldId
    End Function

#End Region

#Region " Construction "

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation
        ' Use shared factory methods instead
    End Sub

    ''' <summary>
    ''' Creates a new object to hold a record from the database
    ''' </summary>
    ''' <param name="reader">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Friend Sub New(ByVal reader As SafeDataReader)
        ' Retrieve the database content
        FetchObject(reader)
    End Sub

#End Region

#Region " Data Retrieval "

    ''' <summary>
    ''' Handles the original get of an object, sets all necessary values
    ''' </summary>
    ''' <param name="dr">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        ' Must call the Get methods in the order they were selected
        _ObjectDetailFieldId = dr.GetGuid("ObjectDetailFieldId")
        _sourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
    End Sub
#End Region

#Region " String Methods "

    ''' <summary>
    ''' Returns the information of the object
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Returns the name, so bound controls display the field name.
        Return _name
    End Function
#End Region

#Region "conversion functions"

    Public Function ReflectAsField() As ICustomField Implements ICustomFieldMoniker.ReflectAsField
        ' Each call fetches a fresh editable field from the database. It returns Nothing if
        ' the row no longer exists.
        Return ObjectDetailField.GetObjectDetailField(_ObjectDetailFieldId)
    End Function


    ''' <summary>
    ''' DescriptorInfoSortComparer uses this to order custom fields.
    ''' </summary>
    Public ReadOnly Property SortOrder As Integer Implements ICustomFieldDescriptor.SortOrder
        Get
            Return Me.Order
        End Get
    End Property

#End Region

End Class
