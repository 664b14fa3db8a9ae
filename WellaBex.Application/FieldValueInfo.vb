Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' One field of an object for report data tables: its name, the caption to show, its data type
''' and its value. GetNameValues lists the public readable properties of plain data types
''' (text, numbers, dates, Guids, flags and enums). Two entries are equal when their names are,
''' so the fields of two views of one object can be joined with Union.
''' </summary>
Public Class FieldValueInfo

    Private ReadOnly _name As String
    Private ReadOnly _displayName As String
    Private ReadOnly _dataType As Type
    Private ReadOnly _value As Object

    Public Sub New(ByVal name As String, ByVal localizedDisplayName As String, ByVal dataType As Type, ByVal value As Object)
        _name = name
        _displayName = localizedDisplayName
        _dataType = dataType
        _value = value
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>The property's DisplayName attribute, else its name split into words.</summary>
    Public ReadOnly Property LocalizedDisplayName() As String
        Get
            Return _displayName
        End Get
    End Property

    ''' <summary>The column type: the property type, without Nullable, enums as their names (String).</summary>
    Public ReadOnly Property DataType() As Type
        Get
            Return _dataType
        End Get
    End Property

    Public ReadOnly Property Value() As Object
        Get
            Return _value
        End Get
    End Property

    Public Shared Function GetNameValues(ByVal source As Object) As IEnumerable(Of FieldValueInfo)
        Dim result As New List(Of FieldValueInfo)
        If source Is Nothing Then
            Return result
        End If
        For Each prop As PropertyInfo In source.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If Not prop.CanRead OrElse prop.GetIndexParameters().Length > 0 Then Continue For
            Dim browsable = prop.GetCustomAttribute(Of BrowsableAttribute)()
            If browsable IsNot Nothing AndAlso Not browsable.Browsable Then Continue For
            Dim type As Type = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
            If Not IsPlainType(type) Then Continue For
            Dim value As Object
            Try
                value = prop.GetValue(source, Nothing)
            Catch ex As TargetInvocationException
                Continue For
            End Try
            If type.IsEnum Then
                value = If(value Is Nothing, Nothing, value.ToString())
                type = GetType(String)
            End If
            result.Add(New FieldValueInfo(prop.Name, GetDisplayName(prop), type, value))
        Next
        Return result
    End Function

    Private Shared Function IsPlainType(ByVal type As Type) As Boolean
        Return type.IsPrimitive OrElse type.IsEnum OrElse type Is GetType(String) OrElse type Is GetType(Date) OrElse
            type Is GetType(Decimal) OrElse type Is GetType(Guid) OrElse type Is GetType(TimeSpan)
    End Function

    Private Shared Function GetDisplayName(ByVal prop As PropertyInfo) As String
        Dim attribute = prop.GetCustomAttribute(Of DisplayNameAttribute)()
        If attribute IsNot Nothing AndAlso Not String.IsNullOrEmpty(attribute.DisplayName) Then
            Return attribute.DisplayName
        End If
        ' "CompanyPhone" reads "Company Phone".
        Dim text As New System.Text.StringBuilder()
        For i As Integer = 0 To prop.Name.Length - 1
            Dim c As Char = prop.Name(i)
            If i > 0 AndAlso Char.IsUpper(c) AndAlso Not Char.IsUpper(prop.Name(i - 1)) Then
                text.Append(" "c)
            End If
            text.Append(c)
        Next
        Return text.ToString()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As FieldValueInfo = TryCast(obj, FieldValueInfo)
        Return other IsNot Nothing AndAlso String.Equals(other._name, _name, StringComparison.Ordinal)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return If(_name, "").GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Return _displayName
    End Function

End Class
