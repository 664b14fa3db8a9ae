' Wraps Janus grid rows in `JanusGridRowAdapter` objects so callers can work with rows through
' `IGridAdapter`. Every row yielded gets a new adapter.
Imports Janus.Windows.GridEX
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports GCF.Core

Partial Public Structure JanusGridAdapter
    Implements IGridAdapter

    Public Iterator Function GetSelectedRows() As IEnumerable(Of IGridRowAdapter) Implements IGridAdapter.GetSelectedRows
        ' `ToArray` takes a copy of the selection before yielding begins, so changes to the
        ' selection while the caller is looping do not affect this loop.
        For Each item In Me._grid.SelectedItems.OfType(Of GridEXSelectedItem)().ToArray()
            Dim row = item.GetRow()
            ' A selected item whose row no longer reports `Selected` is skipped.
            If row.Selected Then
                Yield New JanusGridRowAdapter() With {.Row = row}
            End If
        Next
    End Function

    Public Iterator Function GetAllRows() As IEnumerable(Of IGridRowAdapter) Implements IGridAdapter.GetAllRows
        For Each row In Me._grid.GetRows()
            Yield New JanusGridRowAdapter() With {.Row = row}
        Next
    End Function
End Structure
