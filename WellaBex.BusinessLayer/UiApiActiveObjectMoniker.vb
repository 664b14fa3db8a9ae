' Identifies an object for the UI API by id, type id, name and type name, in a form the data
' contract serializer can send. Parse builds one from an object that has an id and an
' ObjectTypeAttribute, and a default instance stands for no object.
Imports System.Runtime.Serialization
Imports WellaBex.CommonData

<Serializable(), _
 DataContract()> _
Public Structure UiApiActiveObjectMoniker
    <DataMember()> Public Property ObjectID() As Guid
    <DataMember()> Public Property ObjectTypeID() As Guid
    <DataMember()> Public Property ObjectName() As String
    <DataMember()> Public Property ObjectTypeName() As String

    Public ReadOnly Property HasValue() As Boolean
        Get
            ' Only the id decides this, so a moniker with a name but an empty id still counts as
            ' empty.
            Return ObjectID <> Guid.Empty
        End Get
    End Property


    Public Shared ReadOnly Property Empty() As UiApiActiveObjectMoniker
        Get
            Return New UiApiActiveObjectMoniker
        End Get
    End Property

    Public Shared Function Parse(obj As Object) As UiApiActiveObjectMoniker
        Dim result As New UiApiActiveObjectMoniker
        Dim hasId = TryCast(obj, IHasId)
        ' Parse(Nothing) also returns here, since TryCast of Nothing yields Nothing, before
        ' GetType is reached.
        If hasId Is Nothing Then Return result

        Dim objectType = obj.GetType()
        Dim objectTypeAttributes = objectType.GetCustomAttributes(GetType(ObjectTypeAttribute), False)
        ' The attribute must be on the object's own type, because False skips base classes.
        If objectTypeAttributes Is Nothing OrElse objectTypeAttributes.Length <= 0 Then Return result

        result.ObjectTypeName = objectType.FullName
        result.ObjectID = hasId.Id
        result.ObjectTypeID = DirectCast(objectTypeAttributes(0), ObjectTypeAttribute).ID.ToID()

        Dim hasName = TryCast(obj, IHasName)
        If hasName IsNot Nothing Then result.ObjectName = hasName.Name
        ' The name is taken from IHasName, then from IFormattable, then from ToString.
        If String.IsNullOrEmpty(result.ObjectName) Then
            ' try to get formatted string or general name here
            Dim formattable = TryCast(obj, IFormattable)
            If formattable IsNot Nothing Then result.ObjectName = formattable.ToString("", System.Globalization.CultureInfo.CurrentCulture)
            If String.IsNullOrEmpty(result.ObjectName) Then result.ObjectName = obj.ToString()
        End If

        Return result
    End Function
End Structure
