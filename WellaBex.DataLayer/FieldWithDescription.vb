Imports WellaBex.CommonData

''' <summary>
''' One custom field value read from an extension table column: numbers and dates keep their
''' typed part and their invariant text in Data; DBNull gives an empty value.
''' </summary>
Public Class FieldWithDescription
    Implements IFieldWithDescription

    Private ReadOnly _parentId As Guid
    Private ReadOnly _descriptor As IDescriptorInfo
    Private ReadOnly _value As FieldValue

    Public Sub New(ByVal parentId As Guid, ByVal descriptor As IDescriptorInfo, ByVal rawValue As Object)
        _parentId = parentId
        _descriptor = descriptor
        _value = ToFieldValue(rawValue)
    End Sub

    Private Shared Function ToFieldValue(ByVal rawValue As Object) As FieldValue
        Dim res As New FieldValue()
        If rawValue Is Nothing OrElse TypeOf rawValue Is DBNull Then Return res
        Dim inv = Globalization.CultureInfo.InvariantCulture
        If TypeOf rawValue Is Date Then
            res.Date = CDate(rawValue)
            res.Data = CDate(rawValue).ToString("s", inv)
        ElseIf TypeOf rawValue Is Decimal OrElse TypeOf rawValue Is Double OrElse TypeOf rawValue Is Single _
            OrElse TypeOf rawValue Is Integer OrElse TypeOf rawValue Is Long OrElse TypeOf rawValue Is Short OrElse TypeOf rawValue Is Byte Then
            res.Numeric = Convert.ToDecimal(rawValue, inv)
            res.Data = Convert.ToString(rawValue, inv)
        ElseIf TypeOf rawValue Is Boolean Then
            res.Numeric = If(CBool(rawValue), 1D, 0D)
            res.Data = Convert.ToString(rawValue, inv)
        Else
            res.Data = Convert.ToString(rawValue, inv)
        End If
        Return res
    End Function

    Public ReadOnly Property Descriptor() As IDescriptorInfo Implements IFieldWithDescription.Descriptor
        Get
            Return _descriptor
        End Get
    End Property

    Public ReadOnly Property ParentId() As Guid Implements IObjectRef.ParentId
        Get
            Return _parentId
        End Get
    End Property

    Public ReadOnly Property Value() As FieldValue Implements IContainsFieldValue.Value
        Get
            Return _value
        End Get
    End Property
End Class
