Imports System.Text.RegularExpressions
Imports System.Net

Public Class HtmlTemplate
    Private _name As String
    Private _plainText As String
    Private _htmlText As String
    Private _fileName As String

    Public Sub New()
        _name = String.Empty
        _htmlText = String.Empty
    End Sub


    Public Sub New(ByVal name As String)
        _name = name
        _htmlText = String.Empty
    End Sub

    Public Sub New(ByVal name As String, ByVal htmlText As String)
        _name = name
        _htmlText = htmlText
    End Sub

    Public Sub New(ByVal name As String, ByVal htmlText As String, fileName As String)
        _name = name
        _htmlText = htmlText
        _fileName = fileName
    End Sub

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property


    ''' <summary>
    ''' PlainText is generated from htmlText
    ''' </summary>
    Public Property PlainText() As String
        Get

            ' A stored value wins only when it is non-empty. Otherwise the text is derived from
            ' HtmlText on every read and is not cached.
            If String.IsNullOrEmpty(_plainText) Then
                If String.IsNullOrEmpty(_htmlText) Then Return ""
                Dim noTagsHtml As String

                Try
                    ' The lazy pattern drops each tag up to its first '>', so "<b>A &amp; B</b>"
                    ' gives "A &amp; B". Without Singleline, '.' skips line breaks, so a tag that
                    ' spans lines is kept.
                    noTagsHtml = Regex.Replace(_htmlText, "<.*?>", "")
                Catch ex As Exception
                    noTagsHtml = _htmlText
                End Try

                ' Decoding comes after stripping, so "&lt;b&gt;" ends up as the literal text "<b>"
                ' instead of being removed as a tag.
                Return WebUtility.HtmlDecode(noTagsHtml)
            Else
                Return _plainText
            End If

        End Get
        Set(ByVal value As String)
            _plainText = value
        End Set
    End Property

    Public Property HtmlText() As String
        Get
            Return _htmlText
        End Get
        Set(ByVal value As String)
            _htmlText = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return _fileName
        End Get
        Set(value As String)
            _fileName = value
        End Set
    End Property

 
End Class
