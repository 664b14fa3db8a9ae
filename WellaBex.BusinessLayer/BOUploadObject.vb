' Converts an object into a flat list of name/value string pairs for XML upload, and parses such
' strings back into typed values. Serialize reflects once per source type over its readable
' properties, keeps those with a registered converter, caches that list in a shared dictionary,
' then reads and converts each value on every call. Entries from an IContainsFields object are
' appended after the properties. Deserialize picks a parser by type and returns that type's
' default for null or empty text. Every format uses the invariant culture, so output does not
' depend on the machine's regional settings.
Imports System.Globalization
Imports System.Xml.Serialization
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

''' <summary>
''' One name/value pair, written as XML attributes rather than child elements.
''' </summary>
Public Structure UploadPropertyValue
    <XmlAttribute()>
    Public Property Name() As String
    <XmlAttribute()>
    Public Property Value() As String
End Structure

Public Structure UploadObject
    <XmlArray()>
    Public Property Props() As UploadPropertyValue()

    ''' <summary>
    ''' No thousands separators, exponents or surrounding whitespace are allowed, so parsing
    ''' "1,000", "1e3" or " 5" throws a FormatException.
    ''' </summary>
    Private Const AllowedNumberStyles As NumberStyles = NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign

    ''' <summary>
    ''' Keys are property types after Nullable unwrapping and enum-to-Integer mapping. All numeric
    ''' types share SerNum, which formats through Decimal.
    ''' </summary>
    Private Shared ReadOnly dictSerializers As New Dictionary(Of Type, Converter(Of Object, String)) From {
        {GetType(String), AddressOf SerStr}, {GetType(Guid), AddressOf SerGuid}, {GetType(Date), AddressOf SerDate},
        {GetType(Boolean), AddressOf SerBool},
        {GetType(Integer), AddressOf SerNum}, {GetType(Double), AddressOf SerNum},
        {GetType(Long), AddressOf SerNum}, {GetType(Short), AddressOf SerNum},
        {GetType(Single), AddressOf SerNum},
        {GetType(Decimal), AddressOf SerNum}, {GetType(Byte), AddressOf SerNum}
    }

    ''' <summary>
    ''' The generic argument fixes each entry's default value, for example a boxed 0 for Integer and
    ''' Nothing for String.
    ''' </summary>
    Private Shared ReadOnly dictDeserializerInfos As New Dictionary(Of Type, IDeserializerInfo) From {
    {GetType(String), New DeserializerInfo(Of String)(AddressOf DeSerStr)},
    {GetType(Guid), New DeserializerInfo(Of Guid)(AddressOf DeSerGuid)},
    {GetType(Date), New DeserializerInfo(Of Date)(AddressOf DeSerDate)},
    {GetType(Boolean), New DeserializerInfo(Of Boolean)(AddressOf DeSerBool)},
    {GetType(Integer), New DeserializerInfo(Of Integer)(AddressOf DeSerInt32)},
    {GetType(Long), New DeserializerInfo(Of Long)(AddressOf DeSerInt64)},
    {GetType(Short), New DeserializerInfo(Of Short)(AddressOf DeSerInt16)},
    {GetType(Double), New DeserializerInfo(Of Double)(AddressOf DeSerDouble)},
    {GetType(Single), New DeserializerInfo(Of Single)(AddressOf DeSerSingle)},
    {GetType(Decimal), New DeserializerInfo(Of Decimal)(AddressOf DeSerDec)},
    {GetType(Byte), New DeserializerInfo(Of Byte)(AddressOf DeSerByte)}
    }

    ''' <summary>
    ''' The "n" format is 32 hex digits with no hyphens or braces. DeSerGuid accepts only that exact
    ''' form.
    ''' </summary>
    Private Shared Function Ser(source As Guid) As String
        Return source.ToString("n")
    End Function

    Private Shared Function DeSerGuid(value As String) As Object
        Return Guid.ParseExact(value, "n")
    End Function

    Private Shared Function SerGuid(value As Object) As String
        Dim source As Guid = value
        ' Guid.Empty becomes Nothing, so Serialize drops it unless all properties are requested.
        ' Deserialize turns the empty text back into Guid.Empty.
        If source <> Guid.Empty Then
            Return Ser(source)
        End If
        Return Nothing
    End Function

    Private Shared Function SerNum(pValue As Object) As String
        ' Each numeric type is converted to Decimal here. A Double or Single outside Decimal's
        ' range raises an OverflowException.
        Dim source As Decimal = pValue
        ' Zero is written as Nothing, like other default values, and Deserialize maps the empty
        ' text back to 0.
        If source <> 0 Then
            ' At most 8 decimals are kept, with rounding. For example, 1234.56789 gives
            ' "1234.56789" and 0.123456789 gives "0.12345679". TrimEnd removes a trailing point if
            ' one is left.
            Return source.ToString("0.########", CultureInfo.InvariantCulture).TrimEnd("."c)
        End If
        Return Nothing
    End Function

    Private Shared Function DeSerSingle(value As String) As Single
        Return Single.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerDouble(value As String) As Double
        Return Double.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerDec(value As String) As Decimal
        Return Decimal.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerInt32(value As String) As Integer
        Return Integer.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerInt16(value As String) As Int16
        Return Int16.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerInt64(value As String) As Int64
        Return Int64.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerByte(value As String) As Byte
        Return Byte.Parse(value, AllowedNumberStyles, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DeSerStr(value As String) As Object
        Return value
    End Function

    Private Shared Function SerStr(value As Object) As String
        Return TryCast(value, String)
    End Function

    Private Shared Function DeSerBool(value As String) As Boolean
        ' Only the exact text "1" is True. "0", "true" and any other text give False.
        Return value = "1"
    End Function

    Private Shared Function SerBool(value As Object) As String
        ' A non-Boolean input yields Nothing instead of failing the conversion.
        If TypeOf value Is Boolean Then
            If CBool(value) Then Return "1"
            Return "0"
        End If
        Return Nothing
    End Function

    Private Shared Function SerDate(value As Object) As String
        Dim source As Date = value
        ' A date that fails IsValidCrmDate yields Nothing, so it is omitted like other defaults.
        If source.IsValidCrmDate Then
            ' The "s" pattern is yyyy-MM-ddTHH:mm:ss with no fraction or offset, so milliseconds
            ' are lost. DeSerDate parses exactly this pattern.
            Return source.ToString("s", CultureInfo.InvariantCulture)
        End If
        Return Nothing
    End Function

    Private Shared Function DeSerDate(value As String) As Object
        Return Date.ParseExact(value, "s", CultureInfo.InvariantCulture)
    End Function


    ''' <summary>
    ''' The type must be one of the registered keys. Enum and Nullable types are not registered, so
    ''' callers pass the underlying type. The lookup check runs before the value is inspected, so an
    ''' unknown type throws even for empty input.
    ''' </summary>
    Friend Shared Function Deserialize(value As String, valueType As Type) As Object
        If Not dictDeserializerInfos.ContainsKey(valueType) Then
            Throw New InvalidOperationException(valueType.Name & " has no registered deserializer")
        End If

        Dim info = dictDeserializerInfos(valueType)

        ' Null and empty text both give the default, which matches the serializers writing Nothing
        ' for defaults.
        If String.IsNullOrEmpty(value) Then
            Return info.DefaultValue
        Else
            Return info.Deserializer(value)
        End If
    End Function

    Private Interface IDeserializerInfo
        ReadOnly Property Deserializer() As Func(Of String, Object)
        ReadOnly Property DefaultValue() As Object
    End Interface

    ''' <summary>
    ''' Assigning Nothing to a field of type T gives 0, False, Guid.Empty, Date.MinValue or Nothing.
    ''' DefaultValue returns it boxed.
    ''' </summary>
    Private Structure DeserializerInfo(Of T)
        Implements IDeserializerInfo

        Private deser As Func(Of String, Object)
        Private defValue As T

        Sub New(deserializerFunction As Func(Of String, Object))
            deser = deserializerFunction
            defValue = Nothing
        End Sub

        Public ReadOnly Property DefaultValue() As Object Implements IDeserializerInfo.DefaultValue
            Get
                Return defValue
            End Get
        End Property

        Public ReadOnly Property Deserializer() As Func(Of String, Object) Implements IDeserializerInfo.Deserializer
            Get
                Return deser
            End Get
        End Property
    End Structure

    <XmlIgnore()>
    Public Property SerializeAllProperties() As Boolean


    ''' <summary>
    ''' Filled on the first Serialize call for each type and reused afterwards, so reflection and
    ''' attribute lookup happen once per type.
    ''' </summary>
    Private Shared dictPropertyAccessor As New Dictionary(Of Type, SerializePropertyInfo())

    Private Structure SerializePropertyInfo
        Public Property Name() As String
        Public Property PropertyInfo() As System.Reflection.PropertyInfo
        Public Property Converter() As Converter(Of Object, String)
        Public Property InnerType() As Type
    End Structure


    ''' <summary>
    ''' A Guid source becomes a single entry with no name. When includeAllProperties is True,
    ''' properties with empty values are kept with a Nothing Value. fieldObject adds entries only if
    ''' it implements IContainsFields.
    ''' </summary>
    Public Shared Function Serialize(source As Object, includeAllProperties As Boolean, fieldObject As Object) As UploadObject
        Dim props As New List(Of UploadPropertyValue)
        Dim fields = TryCast(fieldObject, IContainsFields)


        If TypeOf source Is Guid Then
            props.Add(New UploadPropertyValue With {.Value = Ser(DirectCast(source, Guid))})
        Else
            Dim sourceType = source.GetType()
            Dim propInfos As SerializePropertyInfo()

            If dictPropertyAccessor.ContainsKey(sourceType) Then
                propInfos = dictPropertyAccessor(sourceType)
            Else
                Dim infosToSerialize As New List(Of SerializePropertyInfo)()

                For Each propInfo In sourceType.GetProperties()
                    If propInfo.CanRead Then
                        Dim propertyType = propInfo.PropertyType

                        ' For example, a property of type Integer? is looked up under Integer, and
                        ' a null value is handled later as Nothing.
                        If propertyType.IsGenericType AndAlso propertyType.GetGenericTypeDefinition() Is GetType(Nullable(Of )) Then
                            propertyType = Nullable.GetUnderlyingType(propertyType)
                        End If

                        ' Enum properties are written with the Integer converter.
                        If propertyType.IsEnum Then propertyType = GetType(Integer)

                        If dictSerializers.ContainsKey(propertyType) Then
                            ' Not enum or any special types
                            Dim pName As String
                            ' If the attribute has Excluded set, the property is skipped.
                            ' Otherwise the attribute's Name is used, or the property name if Name
                            ' is empty, and even read-only properties are included. Without the
                            ' attribute, only writable properties are kept.
                            Dim attribs = propInfo.GetCustomAttributes(GetType(PacketObjectPropertyAttribute), False)
                            If attribs.Length > 0 Then
                                Dim attr = DirectCast(attribs(0), PacketObjectPropertyAttribute)
                                If attr.Excluded Then Continue For
                                pName = DirectCast(attribs(0), PacketObjectPropertyAttribute).Name
                                If String.IsNullOrEmpty(pName) Then pName = propInfo.Name
                            ElseIf propInfo.CanWrite Then
                                pName = propInfo.Name
                            Else
                                pName = Nothing
                            End If

                            If Not String.IsNullOrEmpty(pName) Then
                                infosToSerialize.Add(New SerializePropertyInfo With {
                                .Name = pName, .PropertyInfo = propInfo, .InnerType = propertyType,
                                   .Converter = dictSerializers(propertyType)})
                            End If
                        End If
                    End If

                Next
                propInfos = infosToSerialize.ToArray
                dictPropertyAccessor(sourceType) = propInfos
            End If


            For Each inf In propInfos
                ' A property holding Nothing never reaches its converter and is treated as empty.
                Dim propValObj = inf.PropertyInfo.GetValue(source, Nothing)
                Dim value As String = Nothing

                If propValObj IsNot Nothing Then
                    value = inf.Converter(propValObj)
                End If

                ' Empty or Nothing values are dropped unless the caller asks for all properties.
                If includeAllProperties OrElse Not String.IsNullOrEmpty(value) Then
                    props.Add(New UploadPropertyValue With {.Value = value, .Name = inf.Name})
                End If
            Next

        End If

        If fields IsNot Nothing Then



            For Each info In fields.DescribeFields

                Dim name As String
                ' A field with an id is named "Ext_" followed by the 32-digit id. Otherwise its
                ' Name is used, and fields without a name are skipped.
                If info.Key.FieldId <> Guid.Empty Then
                    name = "Ext_" & info.Key.FieldId.ToString("n")
                Else
                    name = info.Key.Name
                End If

                If Not String.IsNullOrEmpty(name) Then
                    Dim sVal As String
                    Dim fldValue = info.Value
                    ' Date takes precedence over Numeric, which takes precedence over Data. These
                    ' entries are added even when sVal is empty, unlike the property entries
                    ' above.
                    If fldValue.Date IsNot Nothing Then
                        sVal = SerDate(fldValue.Date)
                    ElseIf fldValue.Numeric IsNot Nothing Then
                        sVal = SerNum(fldValue.Numeric)
                    Else
                        sVal = fldValue.Data
                    End If
                    props.Add(New UploadPropertyValue With {.Name = name, .Value = sVal})
                End If

            Next

        End If

        ' Property entries come first in the array, followed by field entries.
        Return New UploadObject With {.Props = props.ToArray()}
    End Function


End Structure
