''' <summary>
''' Holds key–value error messages from a validation; success means no messages.
''' </summary>
<Serializable> _
Public Structure ValidateOnBackgroundThreadResults

    ''' <summary>
    ''' True iff validation succeeded
    ''' </summary>
    Public ReadOnly Property Success() As Boolean
        Get
            ' A null array counts as success, like an empty one.
            Return ErrorMessages Is Nothing OrElse ErrorMessages.Count() = 0
        End Get
    End Property

    Public ErrorMessages As KeyValuePair(Of String, String)()

End Structure
