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
    ''' A new, empty collection of the same type gets each element's Clone for newParentId, so
    ''' the original keeps its own items.
    ''' </summary>
    Public Function Clone(ByVal newParentId As Guid) As C
        Dim result = DirectCast(Activator.CreateInstance(GetType(C), True), C)
        For Each item As T In Me
            result.Add(item.Clone(newParentId))
        Next
        Return result
    End Function
End Class
