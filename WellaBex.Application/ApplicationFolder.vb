''' <summary>
''' Folder base for typed items: it adds items to the typed data provider one at a time. For a
''' LINQ-backed provider it also hands the added items to the current content view, so rows appear
''' without a reload.
''' </summary>
Public MustInherit Class ApplicationFolder(Of T As DataProvider(Of TItem), TItem As {BusinessLayer.ClarityObjectCsla(Of TItem), BusinessLayer.ICslaTransition})
    Inherits ApplicationFolder(Of T)

    Protected Sub New()
    End Sub

    Public Sub AppendToDataProvider(ByVal newItems() As TItem)
        ' A Nothing or empty array is ignored, so the view is never told about zero items.
        If Not newItems Is Nothing AndAlso newItems.Length > 0 Then

            For Each itm In newItems
                DataProvider.Add(itm)
            Next
            ' The view is notified once for the whole batch, after all items are in the provider.
            If DataProvider.IsLinq Then
                Me.CurrentContentView.OnAddNewItems(newItems)
            End If
        End If
    End Sub
    Public Sub AppendToDataProvider(ByVal newItem As TItem)
        ' A single item is wrapped in a one-element array so both overloads share one path.
        AppendToDataProvider(New TItem() {newItem})
    End Sub
    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
        End Get
    End Property
End Class
