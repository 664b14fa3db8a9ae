Imports System.IO
Imports System.Xml.Serialization

<Serializable()> _
Public Class Col
    Private _id As Integer
    Private _name As String
    Private _fieldID As Guid

    Public Sub New()
    End Sub

    Public Sub New(ByVal fieldID As Guid, ByVal id As Integer, ByVal name As String)
        _fieldID = fieldID
        _id = id
        _name = name
    End Sub

    ''' <summary>
    ''' Key is Id and XmlFieldID joined by "_". For example, Id 3 with an empty FieldID gives
    ''' "3_", because XmlFieldID is then Nothing and String.Format renders it as empty.
    ''' </summary>
    Public Function GetGridExColumnKey() As String
        Return String.Format("{0}_{1}", Me.Id, Me.XmlFieldID)
    End Function

    ''' <summary>
    ''' Reads a key made by GetGridExColumnKey back into a Col: Id before the first "_", FieldID after it
    ''' (Guid.Empty when that part is empty). The name is not part of the key.
    ''' </summary>
    Public Shared Function DeserializeKey(ByVal key As String) As Col
        Dim parts As String() = key.Split(New Char() {"_"c}, 2)
        Dim result As New Col()
        result.Id = Integer.Parse(parts(0))
        If parts.Length > 1 AndAlso parts(1).Length > 0 Then result.FieldID = New Guid(parts(1))
        Return result
    End Function

    <XmlAttribute("a")> Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    <XmlAttribute("b")> Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property


    <XmlIgnore()> Public Property FieldID() As Guid
        Get
            Return _fieldID
        End Get
        Set(ByVal value As Guid)
            _fieldID = value
        End Set
    End Property

    ' in older versions of xml serialization, we were using only
    ' Xml Serialization of the property FieldInfo
    ' otherwise, an XmlInclude attribute must be used and
    ' had to fill the classes in the fordward list
    <XmlAttribute("g")> Public Property XmlFieldID() As String
        Get
            ' An empty GUID yields Nothing rather than the all-zero GUID text.
            If Me.FieldID = Guid.Empty Then Return Nothing
            Return Me.FieldID.ToString
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.FieldID = Guid.Empty
            Else
                Me.FieldID = New Guid(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any failure, including Nothing or malformed input, returns an empty list instead of
    ''' throwing, so callers can't tell bad data from no columns.
    ''' </summary>
    Public Shared Function GetColList(ByVal dataStr As String) As List(Of Col)

        Dim ret As New List(Of Col)
        Try

            ' The serializer is built for List(Of Col), so the expected root element is
            ' ArrayOfCol.
            Dim ser As New XmlSerializer(ret.GetType)
            Using reader As New StringReader(dataStr)
                ret = CType(ser.Deserialize(reader), List(Of Col))
            End Using

        Catch ex As Exception

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' templates must not be Nothing, because its runtime type picks the serializer.
    ''' StringWriter is UTF-16, so the XML declaration says utf-16.
    ''' </summary>
    Public Shared Function GetColString(ByVal templates As List(Of Col)) As String

        Dim ser As New XmlSerializer(templates.GetType)
        Using writer As New StringWriter()
            Dim nameSpaces As New XmlSerializerNamespaces()
            ser.Serialize(writer, templates, nameSpaces)
            Return writer.ToString
        End Using

    End Function


End Class
