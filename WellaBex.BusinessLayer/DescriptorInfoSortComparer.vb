' Orders descriptors for sorting. Entries with an empty FieldId (standard) always come before
' those with a FieldId (custom). Standard entries are ranked by the index of their name in the
' array given to the constructor, and custom ones by SortOrder. Equal ranks fall back to a
' case-insensitive name comparison.
Imports WellaBex.CommonData

Public Class DescriptorInfoSortComparer
    Implements IComparer(Of IDescriptorInfo)

    Public Sub New(ByVal standard() As IDescriptorInfo)
        _standard = standard
    End Sub

    Private _standard() As IDescriptorInfo

    ''' <summary>
    ''' Matches names case-insensitively and returns -1 when the array is null or the name is
    ''' absent. With standard {"Name","Phone"}, an unlisted "Fax" (-1) sorts before "phone" (1).
    ''' </summary>
    Private Function GetStandardPosition(ByVal x As IDescriptorInfo) As Integer

        If _standard IsNot Nothing Then
            For i As Integer = 0 To _standard.Length - 1
                If String.Equals(_standard(i).Name, x.Name, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    Public Function Compare(ByVal x As IDescriptorInfo, ByVal y As IDescriptorInfo) As Integer Implements IComparer(Of IDescriptorInfo).Compare
        Dim xResult As Integer
        Dim yResult As Integer
        If x.FieldId = Guid.Empty Then
            If y.FieldId = Guid.Empty Then
                'both are standard
                xResult = GetStandardPosition(x)
                yResult = GetStandardPosition(y)
            Else
                Return -1 'x is standard, y is custom, never change the order
            End If
        Else
            If y.FieldId = Guid.Empty Then
                Return 1 'x is custom, y is standard, never change the order
            Else
                'both are custom
                xResult = x.SortOrder
                yResult = y.SortOrder
            End If
        End If

        If xResult = yResult Then Return String.Compare(x.Name, y.Name, True)
        Return xResult.CompareTo(yResult)

    End Function
End Class
