Imports WellaBex.CommonData

<Serializable()> _
Public Class DetailDataListBase(Of C As CslaBusinessCollectionBase(Of C, T), _
                                    T As {Class, Csla.Core.IEditableBusinessObject, IBusinessDetailData(Of T), IClaritySaveable})
    Inherits CslaBusinessCollectionBase(Of C, T)
    Public Sub SubscribeItems()
        For Each item As T In Me
        Next
    End Sub

    Public Sub UnsubscribeItems()
        For Each item As T In Me
        Next
    End Sub

    Private Sub OnDataChanged(sender As Object, args As EventArgs)
    End Sub

    ''' <summary>
    ''' The collection is copied with MemberwiseClone, so its other fields are shared references.
    ''' Each element is then replaced by its own Clone for newParentId.
    ''' </summary>
    Public Function Clone(ByVal newParentId As Guid) As C
        Dim result = DirectCast(Me.MemberwiseClone(), C)
        For i = 0 To Count - 1
            result(i) = result(i).Clone(newParentId)
        Next
        Return result
    End Function
End Class
