''' <summary>
''' Holds a single Boolean CheckOwner flag, which defaults to False and is copied by value.
''' </summary>
Public Structure CheckObjectAccessParameters
    Private _CheckOwner As Boolean

    Public Property CheckOwner As Boolean
        Get
            Return _CheckOwner
        End Get
        Set(value As Boolean)
            _CheckOwner = value
        End Set
    End Property
End Structure
