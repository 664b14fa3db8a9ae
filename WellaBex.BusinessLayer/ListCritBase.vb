' Criteria for list fetches: two id sets and a lookup object held in one of two slots, one of
' which is excluded from serialization and undo. HasValue is True when the lookup or the main id
' set is present.
Imports Csla

<Serializable()> _
Public Class ListCritBase
    Public Property AdditionalIdList() As HashSet(Of Guid)
    Public Property IdList() As HashSet(Of Guid)

    ' this is a dumb hack around a bug in Csla to avoid serialization errors
    Private _lookupSerializeable As Object
    <NotUndoable()> _
    <NonSerialized()> _
            Private _lookupNonSerializeble As Object

    ''' <summary>
    ''' The getter returns Nothing while a non-serializable lookup is set, so that slot takes
    ''' precedence; the setter clears it.
    ''' </summary>
    Public Property LookupCriteriaSerializeableObject() As Object
        Get
            If _lookupNonSerializeble IsNot Nothing Then
                Return Nothing
            End If
            Return _lookupSerializeable
        End Get
        Set(ByVal value As Object)
            _lookupSerializeable = value
            _lookupNonSerializeble = Nothing
        End Set
    End Property

    ''' <summary>
    ''' The setter leaves the serializable slot as it is, but that slot stays hidden while this one
    ''' is set.
    ''' </summary>
    Public Property LookupCriteriaNonSerializeableObject() As Object
        Get
            Return _lookupNonSerializeble
        End Get
        Set(ByVal value As Object)
            _lookupNonSerializeble = value
        End Set
    End Property

    Public Sub ClearLookup()
        _lookupNonSerializeble = Nothing
        _lookupSerializeable = Nothing
    End Sub

    Public ReadOnly Property HasValue() As Boolean
        Get
            ' IsEmptyCritList is overridable, so overriding it changes which id sets count here.
            Return LookupCriteriaSerializeableObject IsNot Nothing OrElse IsEmptyCritList = False OrElse LookupCriteriaNonSerializeableObject IsNot Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property IsEmptyCritList() As Boolean
        Get
            Return IsEmptyList(IdList)
        End Get
    End Property

    Protected Shared Function IsEmptyList(ByVal ids As HashSet(Of Guid)) As Boolean
        ' Nothing and an empty set both count as empty.
        Return ids Is Nothing OrElse ids.Count = 0
    End Function
End Class
