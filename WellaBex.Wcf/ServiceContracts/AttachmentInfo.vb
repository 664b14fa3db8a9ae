Imports System.IO
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Security.Cryptography

Namespace ServiceContracts

    ''' <summary>
    ''' What the server knows of an attachment: its length, encoding, whether the upload is
    ''' complete, and the hash to check a downloaded copy against.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class AttachmentInfo
        <DataMember>
        Public Property FileLen As Long
        <DataMember>
        Public Property Encoding As FileEncoding
        <DataMember>
        Public Property FullyUploaded As Boolean
        <DataMember>
        Public Property HashMode As FileHashMode
        <DataMember>
        Public Property FileHash As Byte()
        <DataMember>
        Public Property HashKey As Byte()

        ''' <summary>
        ''' True when the stream, read from its current position, is this attachment: under HMAC its
        ''' hash keyed with HashKey equals FileHash. Without a hash nothing proves a match, so False.
        ''' </summary>
        Public Function HashMatches(stream As Stream) As Boolean
            If stream Is Nothing Then Throw New ArgumentNullException("stream")
            Select Case HashMode
                Case FileHashMode.HMAC
                    If FileHash Is Nothing OrElse HashKey Is Nothing Then Return False
                    Using h As New HMACSHA256(HashKey)
                        Return h.ComputeHash(stream).SequenceEqual(FileHash)
                    End Using
                Case Else
                    Return False
            End Select
        End Function
    End Class
End Namespace
