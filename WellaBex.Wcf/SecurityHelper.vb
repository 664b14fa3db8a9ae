Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

''' <summary>
''' Two-way string conversion: Encode turns text into UTF-8, encrypts it with Rijndael and returns
''' Base64, and Decode reverses this, or passes through text that cannot be Base64.
''' </summary>
Public NotInheritable Class SecurityHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Both transforms are created on first use and then reused by every later call.
    ''' </summary>
    Shared _encryptor As ICryptoTransform = Nothing
    Shared _decryptor As ICryptoTransform = Nothing

    ''' <summary>
    ''' Returns p bytes, starting with a and b, where each later byte is the sum of the two before
    ''' it reduced by 255 until it is at most 255; for example Gen(1, 2, 5) gives 1, 2, 3, 5, 8, and
    ''' a sum of 300 becomes 45.
    ''' </summary>
    Private Shared Function Gen(a As Byte, b As Byte, p As Integer) As Byte()
        Dim l As New List(Of Byte)
        l.Add(a)
        l.Add(b)

        For i = 2 To p - 1
            Dim c As Integer = CInt(l(i - 1)) + l(i - 2)
            While c > 255
                c = c - 255
            End While
            l.Add(CByte(c))
        Next
        Return l.ToArray()
    End Function

    Private Shared ReadOnly Property Encryptor() As ICryptoTransform
        Get
            If _encryptor Is Nothing Then
                Dim provider = New RijndaelManaged()
                ' Gen yields a 32-byte key and a 16-byte IV; Decryptor passes the same Gen
                ' arguments, which Decode needs in order to invert Encode.
                _encryptor = provider.CreateEncryptor(Gen(1, 2, 32), Gen(2, 3, 16))
            End If
            Return _encryptor
        End Get
    End Property

    Private Shared ReadOnly Property Decryptor() As ICryptoTransform
        Get
            If _decryptor Is Nothing Then
                Dim provider = New RijndaelManaged()
                _decryptor = provider.CreateDecryptor(Gen(1, 2, 32), Gen(2, 3, 16))
            End If
            Return _decryptor
        End Get
    End Property

    Public Shared Function Encode(data As String) As String
        ' Nothing and empty strings both give "", never an encrypted block.
        If String.IsNullOrEmpty(data) Then
            Return ""
        End If
        Dim encoding As New UTF8Encoding()
        Dim bytes As Byte()
        Using buffer As New MemoryStream()
            Using stream As New CryptoStream(buffer, Encryptor, CryptoStreamMode.Write)
                Try
                    bytes = encoding.GetBytes(data)
                Catch ex As Exception
                    Throw New ArgumentException(data, "data", ex)
                End Try
                stream.Write(bytes, 0, bytes.Length)
                ' FlushFinalBlock writes the padded last block before the buffer is read; with the
                ' default PKCS7 padding a 5-byte input becomes 16 bytes, or 24 Base64 characters.
                stream.FlushFinalBlock()
                Return Convert.ToBase64String(buffer.ToArray())
            End Using
        End Using
    End Function

    Public Shared Function Decode(value As String) As String
        If value = "" Or value = Nothing Then
            Return ""
        End If
        Dim bytes As [Byte]() = Nothing
        Try
            value = value.Trim()
            ' Input whose trimmed length is not a multiple of four, or that Convert cannot parse
            ' as Base64, comes back trimmed but otherwise unchanged; a Base64 string that fails to
            ' decrypt throws from the CryptoStream read.
            If (value.Length Mod 4 = 0) AndAlso (Regex.IsMatch(value, "[a-zA-Z0-9\+/]*={0,3}$")) Then
                bytes = Convert.FromBase64String(value)
            Else
                Return value
            End If
        Catch e As Exception
            Return value
        End Try
        Dim encoding As New UTF8Encoding()
        Using buffer As New MemoryStream(bytes)
            Using stream As New CryptoStream(buffer, Decryptor, CryptoStreamMode.Read)
                ' Decrypted output is never longer than the ciphertext, so a buffer sized from
                ' bytes.Length holds it; the VB upper-bound syntax adds one byte, and count trims
                ' the string to what was read.
                Dim temp = New [Byte](bytes.Length) {}
                Dim count As Integer = stream.Read(temp, 0, temp.Length)
                Return encoding.GetString(temp, 0, count)
            End Using
        End Using
    End Function
End Class
