' Gives a read-only view of one custom opportunity field, filled from a reader row when
' OpportunityDetailFieldList loads and exposed through several descriptor interfaces. It reads the
' same columns as the editable OpportunityDetailField apart from the audit dates. DataFormat hides
' the stored format for date and time types, so callers fall back to user preferences. Drop-down
' values are kept as one newline-separated string and split each time they are asked for.
' ReflectAsField returns to the database to load the editable counterpart by the same Guid.
Imports Csla
Imports Csla.Core
Imports Csla.Data

<Serializable()> _
Public Class OpportunityDetailFieldInfo
    Inherits ReadOnlyBase(Of OpportunityDetailFieldInfo)
    Implements ILegacyFieldInfo, WellaBex.CommonData.IDescriptorInfo, ICustomFieldMoniker

    Private _opportunityDetailFieldId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty


    ''' <summary>
    ''' One property serves both IHasId.Id and ICustomFieldRef.FieldId, so both interfaces report
    ''' the same Guid.
    ''' </summary>
    Public ReadOnly Property DetailFieldId() As Guid Implements WellaBex.IHasId.Id, WellaBex.CommonData.ICustomFieldRef.FieldId
        Get
            Return Me._opportunityDetailFieldId
        End Get
    End Property


    Public ReadOnly Property Name() As String Implements WellaBex.CommonData.IDescriptorInfo.Name
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Also serves as IFieldInfo.FieldType, so the raw data type string is what field-type
    ''' consumers see.
    ''' </summary>
    Public ReadOnly Property DataType() As String Implements IFieldInfo.FieldType, WellaBex.CommonData.IDescriptorInfo.DataType
        Get
            Return _dataType
        End Get
    End Property

    Public ReadOnly Property DataFormat() As String Implements WellaBex.CommonData.IDescriptorInfo.DataFormat
        Get
            ' Resolves the database field type from this info; for the five date and time types
            ' the Select returns an empty format, and for every other type the stored format
            ' passes through unchanged.
            Dim dbType = UserFieldsHelper.GetDatabaseFieldType(Me)
            Select Case dbType
                Case WellaBex.DAL.DatabaseFieldTypes.TimeZone
                    Return "" 'Forcing a date base on user preferences.
                Case WellaBex.DAL.DatabaseFieldTypes.DateTime
                    Return "" 'Forcing a date base on user preferences.
                Case WellaBex.DAL.DatabaseFieldTypes.[Date]
                    Return ""  'Forcing date (removing time) base on user preferences.
                Case WellaBex.DAL.DatabaseFieldTypes.Time
                    Return ""   'Forcing a format with just time based on user preferences.
                Case WellaBex.DAL.DatabaseFieldTypes.DateTimeUtc
                    Return ""
            End Select

            Return _dataFormat
        End Get
    End Property

    Public ReadOnly Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each read with an empty first entry, so a blank choice leads; for
    ''' example "Red" and "Blue" on separate lines give "", "Red", "Blue".
    ''' </summary>
    Public ReadOnly Property DropDownValueList() As System.Collections.Generic.ICollection(Of String)
        Get
            Dim values As New List(Of String)
            values.Add("")
            values.AddRange(GetDropDownValueList())
            Return values
        End Get
    End Property

    Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        ' Splits on carriage return and line feed as separate characters and drops empty entries,
        ' so "A", CRLF, "B" yields just A and B, blank lines vanish, and an empty string yields an
        ' empty array.
        Return _dropDownValues.Split(vbNewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean Implements WellaBex.CommonData.IDescriptorInfo.Enabled
        Get
            Return _enabled
        End Get
    End Property

#Region " Data Access "

    Protected Overrides Function GetIdValue() As Object
        Return _opportunityDetailFieldId
    End Function

    ''' <summary>
    ''' Private so instances come only from a reader row.
    ''' </summary>
    Private Sub New()
        'disable direct creation
    End Sub

    ''' <summary>
    ''' Expects a reader already positioned on a row, as the list's Fetch loop provides.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Unlike the editable class, it reads no audit dates and marks no state.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _opportunityDetailFieldId = dr.GetGuid("OpportunityDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
    End Sub

    ''' <summary>
    ''' Returns the name, so anything that displays the object through ToString shows the field
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' Runs a fresh fetch by id each call, so it throws KeyNotFoundException if the row has been
    ''' deleted since this list loaded.
    ''' </summary>
    Public Function ReflectAsField() As ICustomField Implements ICustomFieldMoniker.ReflectAsField
        Return OpportunityDetailField.GetOpportunityDetailField(DetailFieldId)
    End Function


    ''' <summary>
    ''' Aliases Order for ILegacyFieldInfo.
    ''' </summary>
    Public ReadOnly Property SortOrder As Integer Implements ILegacyFieldInfo.SortOrder
        Get
            Return Order
        End Get
    End Property

#End Region


End Class
