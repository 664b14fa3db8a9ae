' Holds a password as plain text and converts it to and from its stored encoded form through
' SecurityHelper.
Imports System.Security
Imports WellaBex.Wcf

#Region " UserPassword "
<Serializable()> _
Public Structure UserPassword
    Implements IUserPassword

    Private plainText As String

    Public Sub New(ByVal text As String)
        plainText = text
    End Sub

    ''' <summary>
    ''' Stored text that is empty or Nothing is not decoded; the result has no value and Encoded
    ''' returns an empty string, so an empty stored value comes back unchanged.
    ''' </summary>
    Public Shared Function FromDb(ByVal text As String) As UserPassword
        If (Not String.IsNullOrEmpty(text)) Then
            Return New UserPassword(SecurityHelper.Decode(text))
        Else
            Return New UserPassword
        End If

    End Function

    Public ReadOnly Property HasValue() As Boolean Implements IUserPassword.HasValue
        Get
            Return Not String.IsNullOrEmpty(plainText)
        End Get
    End Property

    Public ReadOnly Property Plain() As String Implements IUserPassword.Plain
        Get
            Return plainText
        End Get
    End Property

    Public ReadOnly Property Encoded() As String Implements IUserPassword.Encoded
        Get
            If HasValue Then
                ' The text is encoded again on every read rather than cached.
                Return SecurityHelper.Encode(plainText)
            Else
                Return ""
            End If

        End Get
    End Property
End Structure
#End Region
