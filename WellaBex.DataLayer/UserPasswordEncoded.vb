Imports WellaBex.Wcf

''' <summary>
''' A password as stored (encoded); Plain decodes it on demand.
''' </summary>
<Serializable()> _
Public Class UserPasswordEncoded
    Implements IUserPassword

    Private ReadOnly encodedText As String

    Public Sub New(ByVal encoded As String)
        encodedText = encoded
    End Sub

    Public ReadOnly Property HasValue() As Boolean Implements IUserPassword.HasValue
        Get
            Return Not String.IsNullOrEmpty(encodedText)
        End Get
    End Property

    Public ReadOnly Property Plain() As String Implements IUserPassword.Plain
        Get
            Return SecurityHelper.Decode(encodedText)
        End Get
    End Property

    Public ReadOnly Property Encoded() As String Implements IUserPassword.Encoded
        Get
            If encodedText Is Nothing Then Return ""
            Return encodedText
        End Get
    End Property
End Class
