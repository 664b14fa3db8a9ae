''' <summary>
''' Used to define state of chunk buffer in chunk service
''' </summary>
''' <remarks></remarks>
Public Enum ChunkState
    ''' <summary>
    ''' Zero is the default, so an unset state reads as NotInitialized.
    ''' </summary>
    NotInitialized = 0
    InProgress = 1
    Finished = 2
End Enum
