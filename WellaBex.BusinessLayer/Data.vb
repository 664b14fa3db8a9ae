' Represents one stored value tagged with an integer id and a field Guid, and converts lists of
' these values to and from XML strings. The attributes get one-letter names (a, b and g) to keep
' the serialized text short. The Guid travels through the string property XmlFieldID, so an empty
' Guid is left out of the XML and read back as Guid.Empty.
Imports System.IO
Imports System.Xml.Serialization
<Serializable()> _
Public Class Data

    Private _id As Integer
    Private _data As String
    Private _fieldID As Guid

    Public Sub New()
    End Sub

    Public Sub New(ByVal field As Guid, ByVal id As Integer, ByVal data As String)
        _fieldID = field
        _id = id
        _data = data
    End Sub

    <XmlAttribute("a")> Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    <XmlAttribute("b")> Public Property Data() As String
        Get
            Return _data
        End Get
        Set(ByVal value As String)
            _data = value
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
            ' Returning Nothing makes XmlSerializer leave out the "g" attribute, so Guid.Empty
            ' never appears in the output.
            If Me.FieldID = Guid.Empty Then Return Nothing
            Return Me.FieldID.ToString
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.FieldID = Guid.Empty
            Else
                ' New Guid throws on text that is not a Guid. During GetDataList that exception is
                ' caught and the empty list is returned.
                Me.FieldID = New Guid(value)
            End If
        End Set
    End Property


    Public Shared Function GetDataList(ByVal dataStr As String) As List(Of Data)

        Dim ret As New List(Of Data)
        Try

            Dim ser As New XmlSerializer(ret.GetType)
            Using reader As New StringReader(dataStr)
                ' Any failure, including a null or malformed input string, leaves ret as the empty
                ' list created above, so callers never receive Nothing.
                ret = CType(ser.Deserialize(reader), List(Of Data))
            End Using

        Catch ex As Exception

        End Try

        Return ret

    End Function

    Public Shared Function GetDataString(ByVal templates As List(Of Data)) As String

        Dim ser As New XmlSerializer(templates.GetType)
        Using writer As New StringWriter()
            ' No XmlSerializerNamespaces argument is passed, so the root element carries the
            ' default xsi and xsd namespace declarations.
            ser.Serialize(writer, templates)
            Return writer.ToString
        End Using

    End Function

End Class
