Imports Csla.Core

''' <summary>
''' Editable CSLA list whose children save themselves (IClaritySaveable): the list itself is never
''' sent through the data portal, so a child list can be saved directly as well as through its
''' parent.
''' </summary>
<Serializable()> _
Public MustInherit Class BusinessListLightBase(Of T As BusinessListLightBase(Of T, C), C As {Class, IEditableBusinessObject, IClaritySaveable})
    Inherits Csla.BusinessListBase(Of T, C)

    ''' <summary>
    ''' Deletes the removed children that were stored, then saves every changed child. Events stay
    ''' as they are; each child reports its own failure.
    ''' </summary>
    Public Sub SaveAllItems()
        For Each item As C In DeletedList.ToArray()
            item.SaveObject()
        Next
        DeletedList.Clear()

        For Each item As C In Me.ToArray()
            If item.IsNew OrElse item.IsDirty OrElse item.IsDeleted Then
                item.SaveObject()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes this very instance (not an equal one) and tells whether it was in the list.
    ''' </summary>
    Public Function RemoveUnique(ByVal item As C) As Boolean
        For i As Integer = 0 To Me.Count - 1
            If Object.ReferenceEquals(Me.Item(i), item) Then
                Me.RemoveAt(i)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Saves the children directly, for a root list as well as for a child list (the CSLA base
    ''' refuses to save a child list). Pending edits must be applied first.
    ''' </summary>
    Public Overrides Function Save() As T
        If EditLevel > 0 Then Throw New InvalidOperationException("List is still being edited and cannot be saved (call ApplyEdit first).")
        If Not IsValid Then Throw New InvalidOperationException("List is not valid and cannot be saved.")
        If IsDirty Then DataPortal_Update()
        Return DirectCast(Me, T)
    End Function

End Class
