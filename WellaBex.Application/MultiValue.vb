''' <summary>
''' One choice of a multi-select field, as a row of the checked combo box (its value member is
''' Value). Two entries with the same text are equal, so checked items match the list's rows.
''' </summary>
Public Class MultiValue

    Private ReadOnly _value As String

    Public Sub New(ByVal value As String)
        _value = If(value, String.Empty)
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return _value
        End Get
    End Property

    ''' <summary>One entry per value, in order; Nothing gives an empty list.</summary>
    Public Shared Function GetMultiValueList(ByVal values As IEnumerable(Of String)) As List(Of MultiValue)
        Dim result As New List(Of MultiValue)
        If values IsNot Nothing Then
            For Each value As String In values
                result.Add(New MultiValue(value))
            Next
        End If
        Return result
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As MultiValue = TryCast(obj, MultiValue)
        Return other IsNot Nothing AndAlso String.Equals(other._value, _value, StringComparison.Ordinal)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return _value.GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Return _value
    End Function

End Class
