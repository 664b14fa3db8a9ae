''' <summary>
''' Holds one unit-of-measure string, read and replaced through ame and returned unchanged by
''' ToString; GetUofMs builds a new list on each call whose only entry is "Each".
''' </summary>
Public Class UofM
    Private _uofm As String

    Public Sub New(ByVal uofm As String)
        _uofm = uofm
    End Sub

    Public Property ame() As String
        Get
            Return _uofm
        End Get
        Set(ByVal value As String)
            _uofm = value
        End Set
    End Property

    Public Shared Function GetUofMs() As List(Of UofM)
        Dim UofMs As New List(Of UofM)
        UofMs.Add(New UofM("Each"))
        Return UofMs
    End Function

    Public Overrides Function ToString() As String
        Return _uofm
    End Function
End Class
