' Carries one field value of an owner object over the UI API, with the field definition as a
' moniker and the value split into string, date and number members.
Imports System.Runtime.Serialization
Imports WellaBex.CommonData

<Serializable(), _
 DataContract()> _
Public Structure UiApiField
    <DataMember()> Public Property OwnerId() As Guid
    <DataMember()> Public Property FieldDef() As UiApiActiveObjectMoniker 'typeId, fieldName, Id
    <DataMember()> Public Property ValueStr() As String
    <DataMember()> Public Property ValueDate() As Date?
    <DataMember()> Public Property ValueNum() As Decimal?

    Public ReadOnly Property HasValue() As Boolean
        Get
            ' An empty string still counts as a value; only Nothing and empty nullables mean none.
            Return ValueStr IsNot Nothing OrElse ValueDate.HasValue OrElse ValueNum.HasValue
        End Get
    End Property

    ''' <summary>
    ''' FieldValue is not a DataMember, so only the three Value members travel; this property maps
    ''' them to and from FieldValue.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property FieldValue() As FieldValue
        Get
            Return New FieldValue With {.Data = ValueStr, .Date = ValueDate, .Numeric = ValueNum}
        End Get
        Set(value As FieldValue)
            ValueStr = value.Data
            ValueNum = value.Numeric
            ValueDate = value.Date
        End Set
    End Property
End Structure
