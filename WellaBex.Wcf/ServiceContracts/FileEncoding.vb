Namespace ServiceContracts

''' <summary>
''' represent possible encodings of a file
''' </summary>
''' <remarks></remarks>
Public Enum FileEncoding

    ''' <summary>
    ''' CompressedGZip is zero, so a default or unset value means GZip, not a plain file.
    ''' </summary>
    CompressedGZip = 0
    Uncompressed = 1

End Enum

End Namespace
