Public Class IdCheckedListBox
    Inherits System.Windows.Forms.CheckedListBox
    Public Sub New()
        CheckOnClick = True
    End Sub
    ' Initialize checkbox checkstates:
    Friend Shared Sub SetCheckedIds(ByVal cb As CheckedListBox, ByVal value As Guid())
        For j = 0 To cb.Items.Count - 1

            Dim newCs As Boolean
            ' Every item must implement IHasId or the cast throws. Nothing unchecks all items.
            If value Is Nothing Then newCs = False Else newCs = value.Contains(DirectCast(cb.Items(j), IHasId).Id)
            ' Only items whose state differs are touched, so ItemCheck fires only for real
            ' changes.
            If cb.GetItemChecked(j) <> newCs Then cb.SetItemChecked(j, newCs)
        Next
    End Sub

    ' Translate checked items to ID array:
    Friend Shared Function GetCheckedIds(ByVal cb As CheckedListBox) As Guid()
        Return (From x As IHasId In cb.CheckedItems Select x.Id).ToArray
    End Function

    Private Sub FillObjects()
        Try
            ' Fills once: skipped while items exist, with no delegate or with no connection. An
            ' exception from the delegate clears the items added so far and is passed on.
            If GetValueDelegate IsNot Nothing AndAlso Items.Count = 0 AndAlso WellaBex.BusinessLayer.ConnectionManager.IsConnection Then
                For Each o In GetValueDelegate.Invoke
                    Items.Add(o)
                Next
                ' An empty source hides the whole list.
                If Items.Count = 0 Then
                    Visible = False
                End If
            End If
        Catch
            Items.Clear()
            Throw
        End Try
    End Sub

    Public Property GetValueDelegate() As Func(Of IEnumerable(Of IHasId))
    ''' <summary>
    ''' This control requires having a GetValue method assigning the .GetValueDelegate member
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        FillObjects()
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CheckedIDs() As Guid()
        Get
            Return GetCheckedIds(Me)
        End Get
        Set(ByVal value As Guid())
            ' Fill first, so IDs set before the handle exists still find items to check.
            FillObjects()
            SetCheckedIds(Me, value)
        End Set
    End Property

End Class
