Namespace ServiceContracts

    ''' <summary>
    ''' Represents different hash modes
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum FileHashMode

        ''' <summary>
        ''' None is zero, so a default value means no hash mode.
        ''' </summary>
        None = 0
        HMAC = 1

    End Enum

End Namespace
