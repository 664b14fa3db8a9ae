Imports System.Xml.Serialization
Imports WellaBex.Wcf.ServiceContracts
Imports Xunit

Public Class GZipHelperTests

    Private Shared Function Requests() As GeocodingRequest()
        Return Enumerable.Range(0, 200).Select(Function(i) New GeocodingRequest With {
            .ObjectID = Guid.NewGuid(), .Address = i & " Main Street", .City = "Springfield", .StateAbbrv = "IL", .Zip = (62700 + i).ToString()}).ToArray()
    End Function

    ' The sync upload: payload gzipped into a stream that spills to a temp file, sent in chunks,
    ' reassembled by the receiver and read back.
    <Fact>
    Public Sub CompressedPayload_SentInChunks_ReadsBackEqual()
        Dim source = Requests()
        Dim serializer As New XmlSerializer(GetType(GeocodingRequest()))
        Dim received As New IO.MemoryStream()
        Using hs = GZipHelper.CompressHybrid(source, serializer, ArchiveCompressionMode.DotNetGZip, 512)
            Assert.True(hs.HasTempFileAlready)
            Dim chunks = hs.CreateChunks()
            chunks.Initialize(1000)
            Dim chunk = chunks.GetNextChunk()
            While chunk IsNot Nothing
                Assert.True(chunk.Length <= 1000)
                received.Write(chunk, 0, chunk.Length)
                chunk = chunks.GetNextChunk()
            End While
            Assert.Equal(ChunkState.Finished, chunks.State)
            Assert.Equal(hs.ToArray(), received.ToArray())
        End Using

        Using input As New HybridStream(received.ToArray())
            Assert.Equal(source, CType(GZipHelper.Decompress(input, serializer, ArchiveCompressionMode.DotNetGZip), GeocodingRequest()))
        End Using
    End Sub

    <Fact>
    Public Sub Deflate_RoundTrip_And_WrongMode_Fails()
        Dim source = Requests()
        Dim serializer As New XmlSerializer(GetType(GeocodingRequest()))
        Dim bytes = GZipHelper.Compress(source, serializer, ArchiveCompressionMode.DotNetDeflate)
        Assert.Equal(source, CType(GZipHelper.Decompress(bytes, GetType(GeocodingRequest()), ArchiveCompressionMode.DotNetDeflate), GeocodingRequest()))
        Assert.ThrowsAny(Of Exception)(Function() GZipHelper.Decompress(bytes, GetType(GeocodingRequest()), ArchiveCompressionMode.None))
    End Sub

End Class
