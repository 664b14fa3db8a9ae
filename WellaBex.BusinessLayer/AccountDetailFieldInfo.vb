' Read-only snapshot of one account detail field, filled from a reader row by the Friend
' constructor. It answers several field and descriptor interfaces under different names: Id,
' DetailFieldId and FieldId return the same Guid, and Order doubles as SortOrder. It adds derived
' views on top of the stored data: DataFormat is blanked for some database field types, and the
' drop-down text is split into lines and cached. ReflectAsField loads the editable
' AccountDetailField with the same id.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.DAL

<Serializable()> _
Public Class AccountDetailFieldInfo
    Inherits ReadOnlyBase(Of AccountDetailFieldInfo)
    Implements IFieldInfo
    Implements CommonData.IDescriptorInfo
    Implements ILegacyFieldInfo
    Implements ICustomFieldMoniker

#Region " Business Methods "

    Private _accountDetailFieldId As Guid = Guid.Empty
    <DataObjectField(True, True)> _
    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _accountDetailFieldId
        End Get
    End Property

    Private _name As String = String.Empty
    ''' <summary>The field's id under the name the field editors and views read (same as Id).</summary>
    Public ReadOnly Property DetailFieldId() As Guid
        Get
            Return _accountDetailFieldId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements CommonData.IDescriptorInfo.Name
        Get
            Return _name
        End Get
    End Property


    Private _dataType As String = String.Empty
    Public ReadOnly Property DataType() As String Implements ILegacyFieldInfo.DataType
        Get
            Return _dataType
        End Get
    End Property

    Private _dataFormat As String = String.Empty
    ''' <summary>
    ''' The empty Case branches for Date, Currency, Numeric, Text and Phone fall through to return
    ''' "", so only other types return the stored format. For example, a field whose type maps to
    ''' Date with a stored format of "dd/MM" reports "".
    ''' </summary>
    Public ReadOnly Property DataFormat() As String Implements ILegacyFieldInfo.DataFormat
        Get
            ' column type holds no formatting information - therefore we suppress data format.
            Select Case UserFieldsHelper.GetDatabaseFieldType(Me)
                Case DatabaseFieldTypes.Date
                Case DatabaseFieldTypes.Currency
                Case DatabaseFieldTypes.Numeric
                Case DatabaseFieldTypes.Text
                Case DatabaseFieldTypes.Phone
                Case Else
                    Return _dataFormat
            End Select
            Return ""
        End Get
    End Property

    Private _dropDownValues As String = String.Empty
    Public ReadOnly Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
    End Property
    ''' <summary>
    ''' Cache of the split drop-down lines, filled on the first GetDropDownValueList call; the
    ''' snapshot never changes, so the cache is never reset.
    ''' </summary>
    Private _list As String()
    Public ReadOnly Property DropDownValueList() As List(Of String)
        Get
            ' The list starts with an empty entry so a drop-down can show no selection. "Red" CR
            ' LF "Blue" gives "", "Red", "Blue"; with no stored values the result is just "".
            Dim result As New List(Of String)
            result.Add("")
            Dim _list As String() = GetDropDownValueList()
            If _list IsNot Nothing Then result.AddRange(_list)
            Return result

        End Get
    End Property

    ''' <summary>
    ''' Splits on both CR and LF and drops empty entries, so CRLF, bare LF and blank lines all
    ''' produce no empty items. Callers get the cached array itself, not a copy, and receive Nothing
    ''' when no values are stored.
    ''' </summary>
    Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        If Not String.IsNullOrEmpty(_dropDownValues) Then
            If _list Is Nothing Then
                _list = _dropDownValues.Split( _
                    New Char() {ControlChars.Cr, ControlChars.Lf}, _
                    StringSplitOptions.RemoveEmptyEntries)
            End If

            Return _list
        Else
            Return Nothing
        End If

    End Function

    Private _description As String = String.Empty
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Private _order As Integer = 0
    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

    Private _enabled As Boolean = True
    Public ReadOnly Property Enabled() As Boolean Implements ILegacyFieldInfo.Enabled
        Get
            Return _enabled
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        Return _accountDetailFieldId
    End Function

#End Region

#Region " Factory Methods "
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Used by AccountDetailFieldList.Fetch for each row; the reader must already be on that row.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub


    ''' <summary>
    ''' Reads the same columns as AccountDetailField.FetchObject except the audit dates.
    ''' </summary>
    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader)
        With dr
            _accountDetailFieldId = .GetGuid("AccountDetailFieldId")
            _name = .GetString("Name")
            _dataType = .GetString("DataType")
            _dataFormat = .GetString("DataFormat")
            _dropDownValues = .GetString("DropDownValues")
            _description = .GetString("Description")
            _order = .GetInt16("Order")
            _enabled = .GetBoolean("Enabled")
        End With
    End Sub

    Public Overrides Function ToString() As String
        Return _name
    End Function

    Public ReadOnly Property FieldId() As System.Guid Implements IFieldInfo.FieldId
        Get
            Return _accountDetailFieldId
        End Get
    End Property

    Public ReadOnly Property FieldType() As String Implements IFieldInfo.FieldType
        Get
            Return _dataType
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Each call does a separate data portal fetch, which throws when the field no longer exists in
    ''' storage.
    ''' </summary>
    Public Function ReflectAsField() As ICustomField Implements ICustomFieldMoniker.ReflectAsField
        Return AccountDetailField.GetAccountDetailField(Id)
    End Function

    Public ReadOnly Property SortOrder() As Integer Implements CommonData.IDescriptorInfo.SortOrder
        Get
            Return Order
        End Get
    End Property
End Class
