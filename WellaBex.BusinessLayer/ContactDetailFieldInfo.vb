' Holds one read-only contact detail field definition copied from a data row, and presents it to
' field editors, descriptor consumers and custom-field lookups through several interfaces.
' ContactDetailFieldList builds instances by passing a reader positioned on a row to the Friend
' constructor, which copies the columns once; nothing in the class changes them afterwards.
' Drop-down choices are stored as one line-separated string and split each time they are asked
' for. DataFormat hides the stored format for some storage types, and ReflectAsField turns this
' lightweight info back into a full field object by its Id.
Imports WellaBex.Core
Imports WellaBex.DAL
Imports Csla
Imports Csla.Data
Imports System.ComponentModel

<Serializable()> _
Public Class ContactDetailFieldInfo
    Inherits ReadOnlyBase(Of ContactDetailFieldInfo)
    Implements IFieldInfo, ILegacyFieldInfo, WellaBex.CommonData.IDescriptorInfo, ICustomFieldMoniker

#Region " Business Methods "

    ''' <summary>
    ''' Identity of the field; Id, DetailFieldId and GetIdValue all return it, and it stays
    ''' Guid.Empty until FetchObject runs.
    ''' </summary>
    Private _contactDetailFieldId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    ''' <summary>
    ''' Raw choice text with one choice per line; GetDropDownValueList and DropDownValueList split
    ''' it on every call.
    ''' </summary>
    Private _dropDownValues As String = String.Empty

    <DataObjectField(True, True)> _
    Public ReadOnly Property Id() As Guid Implements IHasId.Id, WellaBex.CommonData.ICustomFieldRef.FieldId
        Get
            Return _contactDetailFieldId
        End Get
    End Property

    ''' <summary>The field's id under the name the field editors and views read (same as Id).</summary>
    Public ReadOnly Property DetailFieldId() As Guid
        Get
            Return _contactDetailFieldId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements WellaBex.CommonData.IDescriptorInfo.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property DataType() As String Implements IFieldInfo.FieldType, WellaBex.CommonData.IDescriptorInfo.DataType
        Get
            Return _dataType
        End Get
    End Property

    Public ReadOnly Property DataFormat() As String Implements WellaBex.CommonData.IDescriptorInfo.DataFormat
        Get
            ' UserFieldsHelper works out the storage type from this object; for the five types
            ' listed below the stored format is dropped and an empty string is returned, and any
            ' other type falls through to _dataFormat.
            Dim dbType As DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(Me)
            Select Case dbType
                Case DatabaseFieldTypes.VarBinary2048
                    Return ""
                Case DatabaseFieldTypes.VarChar255
                    Return ""
                Case DatabaseFieldTypes.VarChar3600
                    Return ""
                Case DatabaseFieldTypes.VarChar3800
                    Return ""
                Case DatabaseFieldTypes.VarChar3810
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


    Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        ' Returns Nothing, not an empty array, when no choices are stored, so callers must check
        ' before iterating.
        If String.IsNullOrEmpty(_dropDownValues) Then Return Nothing
        ' Splitting on CR and LF separately and dropping empty entries handles both line-end
        ' styles: Red, CR, LF, Blue, CR, LF gives {"Red", "Blue"}, and blank lines disappear.
        Return _dropDownValues.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public ReadOnly Property DropDownValueList() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Get
            ' A blank first entry is always added so a bound drop-down can show no choice: Red and
            ' Blue on two lines give {"", "Red", "Blue"}, and no stored values give just {""}. A
            ' new list is built on each read.
            Dim result As New List(Of String)
            result.Add("")
            Dim values As String() = GetDropDownValueList()
            If values IsNot Nothing Then
                result.AddRange(values)
            End If
            Return New System.Collections.ObjectModel.ReadOnlyCollection(Of String)(result)
        End Get
    End Property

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

#End Region

#Region " UnitOfWork Support (ByID) "

    ''' <summary>
    ''' Gives the CSLA base class the field id as this object's identity value.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _contactDetailFieldId
    End Function

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' prevent direct creation
    End Sub

    Friend Sub New(ByVal reader As SafeDataReader)
        ' used by Detail-FieldList
        FetchObject(reader)
    End Sub

#End Region

#Region " Data Access & Methods "
    ''' <summary>
    ''' Reads the columns of the current row, so the caller must already have advanced the reader
    ''' with Read; Order comes from a 16-bit column and is widened into the Integer field.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _contactDetailFieldId = dr.GetGuid("ContactDetailFieldId")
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

    Public Function ReflectAsField() As ICustomField Implements ICustomFieldMoniker.ReflectAsField
        ' Looks up the full field object for this Id through ContactDetailField on every call; the
        ' result is not cached here.
        ReflectAsField = ContactDetailField.GetContactDetailField(Id)
    End Function

    Public ReadOnly Property SortOrder() As Integer Implements CommonData.IDescriptorInfo.SortOrder
        Get
            ' Uses Order as the descriptor sort key, so the two values cannot differ.
            Return Order
        End Get
    End Property
End Class
