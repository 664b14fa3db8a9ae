Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Shared helpers that turn an object into bytes or a stream in one of four ArchiveCompressionMode
''' forms (plain XML, XML through Deflate, XML through GZip, or BinaryFormatter output with no XML)
''' and back again; the reading side must be given the same mode, and for the XML modes a serializer
''' for the same type, as the writing side.
''' </summary>
Public Class GZipHelper
    ''' <summary>
    ''' The class has no instance state, so construction is blocked and every member is shared.
    ''' </summary>
    Private Sub New()
    End Sub

     ''' <summary>
     ''' Builds a new XmlSerializer for the given type on each call, then forwards to the serializer
     ''' overload.
     ''' </summary>
     <Obsolete("Use an overload with XmlSerializer")>
    Public Shared Function Compress(obj As Object, type As Type, mode As ArchiveCompressionMode) As Byte()
        Return Compress(obj, New XmlSerializer(type), mode)
    End Function
    ''' <summary>
    ''' Both arguments are checked for Nothing in every mode, including Binary, which never uses the
    ''' serializer.
    ''' </summary>
    Public Shared Function Compress(value As Object, serializer As XmlSerializer, mode As ArchiveCompressionMode) As Byte()
        If serializer Is Nothing Then Throw New ArgumentNullException("serializer")
        If value Is Nothing Then Throw New ArgumentNullException("value")
        Using m As New MemoryStream()
            Dim output As System.IO.Stream
            Select Case mode
                Case ArchiveCompressionMode.None
                    output = m
                Case ArchiveCompressionMode.DotNetDeflate
                    output = New DeflateStream(m, CompressionMode.Compress)
                Case ArchiveCompressionMode.DotNetGZip
                    output = New GZipStream(m, CompressionMode.Compress)
                Case ArchiveCompressionMode.Binary
                    ' BinaryFormatter writes straight into m; leaving output as Nothing skips the
                    ' XML block below.
                    BinarySerialize(m, value)
                    output = Nothing
                Case Else
                    Throw New NotSupportedException(String.Format(CultureInfo.CurrentCulture, "Mode unsupported:{0}", mode))
            End Select
            If output IsNot Nothing Then
                ' Disposing output before m.ToArray lets Deflate and GZip write their final block;
                ' in None mode this closes m itself, which still works because
                ' MemoryStream.ToArray reads a closed stream.
                Using strim = output
                    ' http://msdn.microsoft.com/en-us/library/hh829500(v=vs.90).aspx
                    Dim writeSettings As New XmlWriterSettings()
                    ' Newlines are written as character entities so they come back unchanged, and
                    ' CheckCharacters off lets characters that are invalid in XML pass; the
                    ' readers in Decompress also turn CheckCharacters off, so the two settings
                    ' must stay paired.
                    writeSettings.NewLineHandling = NewLineHandling.Entitize
                    writeSettings.CheckCharacters = False
                    Using xmlWriter = System.Xml.XmlWriter.Create(output, writeSettings)
                        serializer.Serialize(xmlWriter, value)
                    End Using
                End Using
            End If
            Return m.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The serializer is built from the declared type T, not the runtime type of obj.
    ''' </summary>
    Public Shared Function Compress(Of T)(obj As T, mode As ArchiveCompressionMode) As Byte()
        Return Compress(obj, New XmlSerializer(GetType(T)), mode)
    End Function


#Region "Helper routines for In-time Gzip'ing"
    <Obsolete("Use an overload with XmlSerializer")>
    Public Shared Function CompressHybrid(Of T)(obj As T, mode As ArchiveCompressionMode, Optional hybridSize As Integer = 0) As HybridStream
        Return CompressHybrid(obj, New XmlSerializer(GetType(T)), mode, hybridSize)
    End Function

    <Obsolete("Use an overload with XmlSerializer")>
    Public Shared Function CompressHybrid(obj As Object, type As Type, mode As ArchiveCompressionMode, Optional hybridSize As Integer = 0) As HybridStream
        Return CompressHybrid(obj, New XmlSerializer(type), mode, hybridSize)
    End Function


    ''' <summary>
    ''' Unlike Compress, this overload checks neither argument for Nothing and reports an unknown
    ''' mode as ArgumentException; the caller owns the returned HybridStream, which is rewound to
    ''' position 0.
    ''' </summary>
    Public Shared Function CompressHybrid(obj As Object, s As XmlSerializer, mode As ArchiveCompressionMode, Optional hybridSize As Integer = 0) As HybridStream
        Dim hs As New HybridStream
        ' A size of zero or less leaves HybridStream's own default threshold in place.
        If (hybridSize > 0) Then hs.HybridThreshold = hybridSize
        Dim zgStream As System.IO.Stream
        Select Case mode
            Case ArchiveCompressionMode.None
                zgStream = hs
            Case ArchiveCompressionMode.DotNetDeflate
                ' leaveOpen True lets the Finally block close the compressor, flushing its last
                ' block, without closing hs, which is still returned.
                zgStream = New DeflateStream(hs, CompressionMode.Compress, True)
            Case ArchiveCompressionMode.DotNetGZip
                zgStream = New GZipStream(hs, CompressionMode.Compress, True)
            Case ArchiveCompressionMode.Binary
                zgStream = Nothing
                BinarySerialize(hs, obj)
                ' Rewinding here matters only in Binary mode; the same reset follows at the end.
                hs.Position = 0
            Case Else
                Throw New ArgumentException
        End Select
        Try
            If zgStream IsNot Nothing Then
                Dim writeSettings As New XmlWriterSettings()
                writeSettings.NewLineHandling = NewLineHandling.Entitize
                writeSettings.CheckCharacters = False
                Using xmlWriter = System.Xml.XmlWriter.Create(zgStream, writeSettings)
                    s.Serialize(xmlWriter, obj)
                End Using
            End If
        Finally
            ' The compressor is closed even when serialization throws; in None mode zgStream is hs
            ' itself and must stay open.
            If zgStream IsNot Nothing AndAlso zgStream IsNot hs Then
                zgStream.Close()
            End If
        End Try
        hs.Position = 0
        Return hs
    End Function
#End Region


#Region "Binary serialize"

    Public Shared Sub BinarySerialize(stream As System.IO.Stream, value As Object)
        If value IsNot Nothing AndAlso TypeOf (value) Is IHasDataSet Then
            Dim hds = DirectCast(value, IHasDataSet)
            ' Switching the DataSet to binary remoting format makes the formatter store the table
            ' data in binary form; the change stays on the caller's DataSet after the call.
            If hds.DataSet IsNot Nothing Then hds.DataSet.RemotingFormat = SerializationFormat.Binary
        End If
        Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        formatter.Serialize(stream, value)
    End Sub
    ''' <summary>
    ''' Reads one object graph starting at the stream's current position.
    ''' </summary>
    Public Shared Function BinaryDeserialize(stream As System.IO.Stream) As Object
        Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Return formatter.Deserialize(stream)
    End Function
#End Region


    ''' <summary>
    ''' data is copied into a private MemoryStream, so the caller's array is never changed; data Is
    ''' Nothing fails at data.Length.
    ''' </summary>
    Public Shared Function Decompress(data As Byte(), type As Type, mode As ArchiveCompressionMode) As Object
        Using m As New MemoryStream()
            m.Write(data, 0, data.Length)
            m.Position = 0
            Dim input As System.IO.Stream
            Select Case mode
                Case ArchiveCompressionMode.None
                    input = m
                Case ArchiveCompressionMode.DotNetDeflate
                    input = New DeflateStream(m, CompressionMode.Decompress)
                Case ArchiveCompressionMode.DotNetGZip
                    input = New GZipStream(m, CompressionMode.Decompress)
                Case ArchiveCompressionMode.Binary
                    ' Returns from inside the Using block, so m is still disposed.
                    Return BinaryDeserialize(m)
                Case Else
                    Throw New NotSupportedException(String.Format(CultureInfo.CurrentCulture, "Unknown mode: {0}", mode))
            End Select
            Try
                Dim setts As New XmlReaderSettings()
                setts.CheckCharacters = False
                Dim serializer = New XmlSerializer(type)
                Using r = XmlReader.Create(input, setts)
                    Return serializer.Deserialize(r)
                End Using
            Finally
                ' Closing a Deflate or GZip reader also closes m; the Using then disposes m again,
                ' which MemoryStream allows.
                If input IsNot Nothing AndAlso input IsNot m Then
                    input.Close()
                End If
            End Try
        End Using
    End Function

    <Obsolete("Use an overload with XmlSerializer")>
    Public Shared Function Decompress(Of T)(data As Stream, mode As ArchiveCompressionMode) As T
        Return CType(Decompress(data, New XmlSerializer(GetType(T)), mode), T)
    End Function

    <Obsolete("Use an overload with XmlSerializer")>
    Public Shared Function DecompressHybrid(data As HybridStream, type As Type, mode As ArchiveCompressionMode) As Object
        ' Reads from the stream's current position, so data must already be rewound, as
        ' CompressHybrid leaves it.
        Return Decompress(data, New XmlSerializer(type), mode)
    End Function


#Region "Helper routines for In-time Gzip'ing"
    ''' <summary>
    ''' The caller's stream is read from its current position; in the Deflate and GZip modes the
    ''' wrapper is made without leaveOpen, so closing it also closes data, while None and Binary
    ''' leave data open.
    ''' </summary>
    Public Shared Function Decompress(data As System.IO.Stream, serializer As XmlSerializer, mode As ArchiveCompressionMode) As Object
        Dim retVal As Object = Nothing
        Dim lastException As Exception = Nothing
        Dim zgStream As System.IO.Stream
        Select Case mode
            Case ArchiveCompressionMode.None
                zgStream = data
            Case ArchiveCompressionMode.DotNetDeflate
                zgStream = New DeflateStream(data, CompressionMode.Decompress)
            Case ArchiveCompressionMode.DotNetGZip
                zgStream = New GZipStream(data, CompressionMode.Decompress)
            Case ArchiveCompressionMode.Binary
                Return BinaryDeserialize(data)
            Case Else
                Throw New ArgumentException
        End Select
        Try
            Dim setts As New XmlReaderSettings()
            setts.CheckCharacters = False
            Using r = XmlReader.Create(zgStream, setts)
                Try
                    retVal = serializer.Deserialize(r)
                Catch e As Exception
                    Throw
                End Try
            End Using
            If lastException IsNot Nothing Then Throw lastException
        Finally
            ' Errors from closing the decompressor are swallowed, so a result already read is
            ' returned and an earlier exception is not replaced.
            If zgStream IsNot Nothing AndAlso zgStream IsNot data Then
                Try
                    zgStream.Close()
                Catch
                End Try
            End If
        End Try
        Return retVal
    End Function

#End Region

End Class
