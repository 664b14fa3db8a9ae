''' <summary>
''' Specified a compression scheme used for a record archive 
''' </summary>
''' <remarks></remarks>
Public Enum ArchiveCompressionMode

    ' Return to values below is these values are changed!
    ' This enum’s values are used to identify version record in CRFiles of released apps

    None = 0
    ''' <summary>
    ''' Each member has an explicit number, so reordering members keeps stored values mapped to
    ''' the same scheme.
    ''' </summary>
    DotNetGZip = 1
    DotNetDeflate = 2
    Binary = 3
End Enum
