''' <summary>
''' Captures an id and the reason string that CheckAllowDeleteReason returns for it at construction.
''' Commit later passes both, with a type id and user id, to MarkObjectDeleted. Commit does nothing
''' for an empty id. Allowed is True exactly when that reason string is non-empty.
''' </summary>
Public Structure DeleteHelper
    Private ReadOnly _helper As DatabaseHelper
    Private ReadOnly _id As Guid
    Private ReadOnly _reason As String

    Friend Sub New(ByVal h As DatabaseHelper, ByVal id As Guid)
        _helper = h
        _id = id
        _reason = h.CheckAllowDeleteReason(id)
    End Sub

    Public ReadOnly Property Allowed As Boolean
        Get
            Return Not String.IsNullOrEmpty(_reason)
        End Get
    End Property

    Public Sub Commit(ByVal typeId As Guid, ByVal userid As Guid)
        If _id <> Guid.Empty Then
            _helper.MarkObjectDeleted(_id, typeId, _reason, userid)
        End If
    End Sub

    Public Sub Commit(args As DeleteArgs)
        Commit(args.TypeID, args.UserID)
    End Sub
End Structure

<Serializable()> _
Public Structure DeleteArgs
    Public Property TypeID As Guid
    Public Property UserID As Guid
End Structure
