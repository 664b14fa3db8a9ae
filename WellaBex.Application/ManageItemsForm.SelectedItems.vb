' Yields items for the selected ids, calling UpdateCheckedRecords first and searching every cached
' item list for each id.
Imports System.Windows.Forms.Control
Imports WellaBex.BusinessLayer

Partial Public Class ManageItemsForm

#Region "Methods"

#Region "Private"

    Private Iterator Function GetSelectedItems() As IEnumerable(Of Item)
        UpdateCheckedRecords()
        For Each id In selectedIds
            For Each items In _itemsCache.Values
                Dim item As Item = items.Find(id)
                If item IsNot Nothing Then
                    Yield item
                    ' The first list that holds the id wins, and an id found in no list yields
                    ' nothing.
                    Exit For
                End If
            Next
        Next
    End Function

#End Region

#End Region

End Class
