Namespace ServiceContracts

''' <summary>
''' represent possible encodings of a file
''' </summary>
''' <remarks></remarks>
Public Enum FileEncoding

    ''' <summary>
    ''' GZip is zero, so a default or unset value means GZip, not a plain file.
    ''' </summary>
    GZip = 0
    PlainFile = 1

End Enum

End Namespace
