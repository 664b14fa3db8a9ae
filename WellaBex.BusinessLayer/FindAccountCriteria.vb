<Serializable()> _
Partial Public Structure AccountFullInfo

    ''' <summary>Returns <c>True</c>, if the criteria is empty.</summary>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' Empty only when Info equals a default AccountClassInfo and both id lists and the coords are
            ' Nothing. An empty but non-Nothing list counts as a criterion.
            If Not Info.Equals(New AccountClassInfo) OrElse ProductIds IsNot Nothing OrElse TypeIds IsNot Nothing OrElse Coords IsNot Nothing Then Return False
            Return True
        End Get
    End Property


End Structure

<Serializable()> _
Public Class FindAccountsCriteria
    Inherits Accounts.AccountListCrit

    Public Property Search() As String
    Public Property Types() As Guid()
    Public Property Products() As Guid()
    ''' <summary>
    ''' The sorted columns of the view, which give the order of the list.
    ''' </summary>
    Public Property Cond() As ExtendedConditions

    Public Property Account() As AccountFullInfo
        Get
            Dim crit As Object = LookupCriteriaSerializeableObject
            ' AccountFullInfo is a structure, so Nothing here yields its default value. The
            ' getter never returns a null reference.
            If crit Is Nothing Then Return Nothing
            Return DirectCast(crit, AccountFullInfo)
        End Get
        Set(ByVal value As AccountFullInfo)
            LookupCriteriaSerializeableObject = value
        End Set
    End Property

    Public ReadOnly Property ListObject() As Accounts.AccountListCrit
        Get
            Return Me
        End Get
    End Property

End Class
