''' <summary>
''' Represents object that can stream chunks
''' </summary>
''' <remarks></remarks>
Public Interface IChunkSupport


#Region " Properties"

    ''' <summary>
    ''' CurrentPosition and TotalLength are Long, so streamed content may exceed two gigabytes.
    ''' </summary>
    ReadOnly Property State As ChunkState
    ReadOnly Property TotalLength As Long
    ReadOnly Property CurrentPosition As Long

#End Region

#Region "Methods"

    ''' <summary>
    ''' Call IOPerformer to read appropriate size
    ''' </summary>
    ''' <remarks></remarks>
    Sub Initialize(chunkSize As Integer)
    Function GetNextChunk() As Byte()

#End Region

End Interface
