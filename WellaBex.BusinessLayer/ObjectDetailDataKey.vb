' Read-only key made of a field ID, an object type and a name, all taken from the constructor. The
' object type is stored as a Guid and converted back to ObjectTypeID whenever the ObjectTypeID
' property is read, so both directions of that conversion must agree.
Imports WellaBex.CommonData

Public Structure ObjectDetailDataKey
    Private _fieldID As Guid
    Private _objectTypeID As Guid
    Private _name As String

    Public Shared ReadOnly PropertyUserHtmlSignatureId As ObjectDetailDataKey

    Public ReadOnly Property FieldID() As Guid
        Get
            Return _fieldID
        End Get
    End Property

    Public ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CType(_objectTypeID, CommonData.ObjectTypeID)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Sub New(ByVal fieldId As Guid, ByVal typeId As CommonData.ObjectTypeID, ByVal name As String)
        _fieldID = fieldId
        _objectTypeID = CType(typeId, Guid)
        _name = name
    End Sub
End Structure
