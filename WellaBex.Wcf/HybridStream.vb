Imports System.IO

''' <summary>
''' A read/write stream that keeps its data in memory up to HybridThreshold bytes and moves it to
''' a temporary file once it grows past that; the file is deleted on Dispose.
''' </summary>
Public Class HybridStream
    Inherits Stream

    Private _memory As MemoryStream
    Private _file As FileStream
    Private _tempPath As String

    ''' <summary>
    ''' Size in bytes above which the data moves to a temporary file.
    ''' </summary>
    Public Property HybridThreshold As Integer = 4 * 1024 * 1024

    Public Sub New()
        _memory = New MemoryStream()
    End Sub

    ''' <summary>
    ''' Wraps the given bytes for reading and writing, positioned at the start.
    ''' </summary>
    Public Sub New(data As Byte())
        If data Is Nothing Then Throw New ArgumentNullException("data")
        _memory = New MemoryStream()
        _memory.Write(data, 0, data.Length)
        _memory.Position = 0
    End Sub

    Private ReadOnly Property Current As Stream
        Get
            If _file IsNot Nothing Then Return _file
            If _memory Is Nothing Then Throw New ObjectDisposedException(GetType(HybridStream).Name)
            Return _memory
        End Get
    End Property

    ''' <summary>
    ''' True once the data lives in a temporary file.
    ''' </summary>
    Public ReadOnly Property HasTempFileAlready As Boolean
        Get
            Return _file IsNot Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return _file IsNot Nothing OrElse _memory IsNot Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek As Boolean
        Get
            Return CanRead
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return CanRead
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return Current.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return Current.Position
        End Get
        Set(value As Long)
            Current.Position = value
        End Set
    End Property

    Public Overrides Sub Flush()
        Current.Flush()
    End Sub

    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Return Current.Read(buffer, offset, count)
    End Function

    Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
        Return Current.Seek(offset, origin)
    End Function

    Public Overrides Sub SetLength(value As Long)
        If value > HybridThreshold Then MoveToFile()
        Current.SetLength(value)
    End Sub

    Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
        If _file Is Nothing AndAlso Math.Max(Current.Length, Current.Position + count) > HybridThreshold Then MoveToFile()
        Current.Write(buffer, offset, count)
    End Sub

    Public Overloads Sub Write(buffer() As Byte)
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        Write(buffer, 0, buffer.Length)
    End Sub

    Private Sub MoveToFile()
        If _file IsNot Nothing Then Return
        Dim pos = _memory.Position
        _tempPath = Path.GetTempFileName()
        _file = New FileStream(_tempPath, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
        _memory.WriteTo(_file)
        _file.Position = pos
        _memory.Dispose()
        _memory = Nothing
    End Sub

    ''' <summary>
    ''' Goes back to the start of the data.
    ''' </summary>
    Public Sub Rewind()
        Position = 0
    End Sub

    ''' <summary>
    ''' All the data as one array, whatever the current position; the position is kept.
    ''' </summary>
    Public Function ToArray() As Byte()
        If _file Is Nothing Then Return _memory.ToArray()
        Dim pos = _file.Position
        Dim result(CInt(_file.Length) - 1) As Byte
        _file.Position = 0
        Dim read = 0
        While read < result.Length
            Dim n = _file.Read(result, read, result.Length - read)
            If n <= 0 Then Exit While
            read += n
        End While
        _file.Position = pos
        Return result
    End Function

    ''' <summary>
    ''' Reads the whole data from its start in chunks of the size given to Initialize.
    ''' </summary>
    Public Function CreateChunks() As IChunkSupport
        Return New Chunks(Me)
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If _memory IsNot Nothing Then _memory.Dispose()
                If _file IsNot Nothing Then _file.Dispose()
            End If
            _memory = Nothing
            _file = Nothing
            If _tempPath IsNot Nothing Then
                Try
                    File.Delete(_tempPath)
                Catch
                End Try
                _tempPath = Nothing
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Class Chunks
        Implements IChunkSupport

        Private ReadOnly _owner As HybridStream
        Private _chunkSize As Integer
        Private _state As ChunkState

        Public Sub New(owner As HybridStream)
            _owner = owner
        End Sub

        Public ReadOnly Property State As ChunkState Implements IChunkSupport.State
            Get
                Return _state
            End Get
        End Property

        Public ReadOnly Property TotalLength As Long Implements IChunkSupport.TotalLength
            Get
                Return _owner.Length
            End Get
        End Property

        Public ReadOnly Property CurrentPosition As Long Implements IChunkSupport.CurrentPosition
            Get
                Return _owner.Position
            End Get
        End Property

        Public Sub Initialize(chunkSize As Integer) Implements IChunkSupport.Initialize
            If chunkSize <= 0 Then Throw New ArgumentOutOfRangeException("chunkSize")
            _chunkSize = chunkSize
            _owner.Rewind()
            _state = ChunkState.InProgress
        End Sub

        ''' <summary>
        ''' The next chunk, shorter at the end; Nothing once all data was read.
        ''' </summary>
        Public Function GetNextChunk() As Byte() Implements IChunkSupport.GetNextChunk
            If _state = ChunkState.NotInitialized Then Throw New InvalidOperationException("Initialize first")
            If _state = ChunkState.Finished Then Return Nothing
            Dim size = CInt(Math.Min(_chunkSize, _owner.Length - _owner.Position))
            If size <= 0 Then
                _state = ChunkState.Finished
                Return Nothing
            End If
            Dim buffer(size - 1) As Byte
            Dim read = 0
            While read < size
                Dim n = _owner.Read(buffer, read, size - read)
                If n <= 0 Then Exit While
                read += n
            End While
            If read < size Then ReDim Preserve buffer(read - 1)
            Return buffer
        End Function
    End Class
End Class
