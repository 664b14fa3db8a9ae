' Adapts a DevExpress grid view to IGridAdapter so callers can read its columns in display order,
' create string-typed extra columns and enumerate the rows to act on. GetColumnsInOrder buckets
' columns by visible index and appends any extended properties as extra unbound columns.
' GetSelectedRows resolves row handles either from the extended view's selected objects or from
' the plain view's selection, falling back to the focused row. It wraps the handles in
' RowsAdapter, whose Enumerator yields a RowAdapter per handle that reads values from the same
' GridView. CreateExtraColumn and IsExtraColumn share the "EXTRA_FIELD" tag as their marker.
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Structure DevXGridAdapter
  Implements IGridAdapter

  Private _grid As GridView
  Private _gridEx As GridDevXViewBase
  ''' <summary>
  ''' Properties that are appended after the grid's own columns, each as a new column whose Tag
  ''' holds its PropertyInfo.
  ''' </summary>
  Private _extendedProps As System.Reflection.PropertyInfo()

  Public Sub New(ByVal grid As GridDevXViewBase, ByVal extendedFields As System.Reflection.PropertyInfo())
    _gridEx = grid
    _grid = grid.GridView
    _extendedProps = extendedFields
  End Sub

  Public Function GetColumnsInOrder(includeAll As Boolean) As IEnumerable(Of IGridColumnAdapter) Implements IGridAdapter.GetColumnsInOrder
    Dim result As New List(Of IGridColumnAdapter)
    Dim sortOrderGroups As New Dictionary(Of Int32, List(Of IGridColumnAdapter))

    For Each col As GridColumn In _grid.Columns.OfType(Of GridColumn)()
      Dim addCol As Boolean = False
      Dim colIdx As Int32 = 0

      ' Shown or customizable columns keep their VisibleIndex, which is -1 when hidden. Other
      ' columns enter only with includeAll, under Int32.MinValue, so they sort after everything
      ' else.
      If col.CanShowInCustomizationForm OrElse col.Visible Then
        colIdx = col.VisibleIndex
        addCol = True
      ElseIf includeAll Then
        colIdx = Int32.MinValue
        addCol = True
      End If

      If addCol Then
        If Not sortOrderGroups.ContainsKey(colIdx) Then
          sortOrderGroups.Add(colIdx, New List(Of IGridColumnAdapter))
        End If

        sortOrderGroups(colIdx).Add(New DevXGridColumnAdapter(col))
      End If
    Next

    ' Non-negative keys ascending give left-to-right display order. Within one key, columns keep
    ' their order in the grid's Columns collection.
    For Each sortidx As Int32 In From x In sortOrderGroups.Keys Where x >= 0 Order By x
      result.AddRange(sortOrderGroups(sortidx))
    Next

    ' Negative keys descending put hidden customizable columns (-1) before those added only by
    ' includeAll (MinValue). For example, keys {2, 0, -1, MinValue} yield the groups in the order
    ' 0, 2, -1, MinValue.
    For Each sortidx As Int32 In (From x In sortOrderGroups.Keys Where x < 0 Order By x Descending)
      result.AddRange(sortOrderGroups(sortidx))
    Next

    ' These columns are created fresh and never added to the grid, so FieldName and Tag are their
    ' only link to the data.
    If _extendedProps IsNot Nothing Then
      For Each pi As Reflection.PropertyInfo In _extendedProps
        result.Add(New DevXGridColumnAdapter(New DevExpress.XtraGrid.Columns.GridColumn() With {.FieldName = pi.Name, .Tag = pi}))
      Next
    End If

    Return result
  End Function

  Public Function CreateExtraColumn(data As GridColumnData) As IGridColumnAdapter Implements IGridAdapter.CreateExtraColumn
    ' The "EXTRA_FIELD" tag is what IsExtraColumn checks. The column is returned without being
    ' added to the grid.
    Dim extraColumn As New DevXGridColumnAdapter(New GridColumn() With {.FieldName = data.Key, .UnboundType = UnboundColumnType.String, .Tag = "EXTRA_FIELD"})

    extraColumn.Caption = data.Caption.Caption

    If Not String.IsNullOrEmpty(data.Format) Then
      extraColumn.FormatString = data.Format
    End If

    Return extraColumn
  End Function

  Public Function GetAllRows() As IEnumerable(Of IGridRowAdapter) Implements IGridAdapter.GetAllRows
    Return Nothing
  End Function

  Public Function GetSelectedRows() As IEnumerable(Of IGridRowAdapter) Implements IGridAdapter.GetSelectedRows
    Dim selectedHandles As Int32()
    Dim restrictedToSelected As Boolean = False

    If Me._gridEx IsNot Nothing Then
      ' A Nothing result marks the selection as restricted, which leaves no handles and suppresses
      ' the focused-row fallback. A non-empty array keeps only those selected linq items whose
      ' business object it contains. An empty array yields no handles, so the fallback below
      ' applies.
      Dim restrictedObjects As Object() = _gridEx.GetSelectedObjects(False, TimeSpan.Zero)

      Dim selected As New List(Of Int32)
      If restrictedObjects Is Nothing Then
        restrictedToSelected = True
      ElseIf restrictedObjects.Any() Then
        For Each val As GridDevXViewBase.LinqItem In Me._gridEx.GetSelectedLinqItems
          Dim businessObject As IHasId = val.BusinessObject
          If businessObject IsNot Nothing AndAlso restrictedObjects.Contains(businessObject) Then selected.Add(val.RowHandle)
        Next
      End If
      selectedHandles = selected.ToArray
    Else
      selectedHandles = Me._grid.GetSelectedRows()
    End If

    ' The fallback uses the focused row only when its handle is non-negative, which skips negative
    ' handles such as an invalid focus.
    If Not restrictedToSelected Then
      If selectedHandles Is Nothing OrElse selectedHandles.Length = 0 Then
        'If the grid is not multi-select, the above call may give no handles. 
        Dim rowHidx As Int32 = Me._grid.FocusedRowHandle
        If rowHidx >= 0 Then selectedHandles = New Int32() {rowHidx}
      End If
    End If

    Return New RowsAdapter() With {.Grid = Me._grid, .RowHandles = selectedHandles}
  End Function

  Public Function IsExtraColumn(col As IGridColumnAdapter) As Boolean Implements IGridAdapter.IsExtraColumn
    ' Only a String tag exactly equal to "EXTRA_FIELD" counts. Tags such as the PropertyInfo of
    ' extended columns return False.
    If TypeOf col.Tag IsNot String OrElse CStr(col.Tag) <> "EXTRA_FIELD" Then Return False

    Return True
  End Function

  Public Structure RowAdapter
    Implements IGridRowAdapter

    Public Grid As GridView
    Public RowHandle As Int32

    Public ReadOnly Property DataObject As Object Implements IGridRowAdapter.DataObject
      Get
        ' The wrapped business object is returned when the row provides a non-null one; otherwise
        ' the raw row object is returned.
        Dim rowData As Object = Me.Grid.GetRow(Me.RowHandle)

        If TypeOf rowData Is IHasBusinessObject Then
          Dim businessObject As IBusinessObject = CType(rowData, IHasBusinessObject).GetBusinessObject
          If businessObject IsNot Nothing Then
            Return businessObject
          End If
        End If

        Return rowData
      End Get
    End Property

    Public Function GetCellValue(column As IGridColumnAdapter, dict As Dictionary(Of IGridColumnAdapter, Object), ByRef valueOrg As Object) As Object Implements IGridRowAdapter.GetCellValue
      ' The row is loaded before reading, so that display text and value come from loaded data.
      If Not Me.Grid.IsRowLoaded(Me.RowHandle) Then
        Me.Grid.LoadRow(Me.RowHandle)
      End If
      Dim col As GridColumn = CType(column, DevXGridColumnAdapter).Column
      ' The formatted display text is the return value, while the underlying value goes out
      ' through valueOrg.
      Dim result As String = Me.Grid.GetRowCellDisplayText(Me.RowHandle, col)

      valueOrg = Me.Grid.GetRowCellValue(Me.RowHandle, col)

      ' For these two fields, a Date value is reinterpreted as UTC and shifted to local time. For
      ' example, 12:00 becomes 14:00 on a machine at UTC+2.
      If col.FieldName = "LastEditDate" OrElse col.FieldName = "CreationDate" Then
        If TypeOf valueOrg Is Date Then
          'Error in DevX.  GridColumn.RealColumnEdit.DisplayFormat.FormatType is lost.  Expected: Custom
          valueOrg = New DateTime(CDate(valueOrg).Ticks, DateTimeKind.Utc).ToLocalTime 'Convert date to local time for display.
        End If
      End If

      Return result
    End Function
  End Structure

  Public Structure RowsAdapter
    Implements IEnumerable(Of IGridRowAdapter)

    Public Grid As GridView
    Public RowHandles As Int32()

    Private Function GetEnumerator() As IEnumerator(Of IGridRowAdapter) Implements IEnumerable(Of IGridRowAdapter).GetEnumerator
      ' Each call returns a new enumerator over the same handle array, so separate enumerations
      ' don't share position.
      Return New Enumerator() With {.Grid = Me.Grid, .RowHandles = Me.RowHandles}
    End Function

    Private Function GetEnumeratorNoGeneric() As IEnumerator Implements IEnumerable.GetEnumerator
      Return GetEnumerator()
    End Function

    Public Class Enumerator
      Implements IEnumerator(Of IGridRowAdapter)
      Implements IDisposable


      Public Grid As GridView
      Public RowHandles As Int32()

      Private _rowIdx As Int32

      Public Sub New()
        ' Starting at -1 makes the first MoveNext land on index 0, as IEnumerator requires.
        Me.Reset()
      End Sub

      Public ReadOnly Property Current As IGridRowAdapter Implements IEnumerator(Of IGridRowAdapter).Current
        Get
          ' Current builds a new RowAdapter on every access and is valid only after MoveNext has
          ' returned True.
          Return New RowAdapter() With {.Grid = Me.Grid, .RowHandle = Me.RowHandles(_rowIdx)}
        End Get
      End Property

      Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
        Get
          Return Me.Current
        End Get
      End Property

      Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        _rowIdx += 1
        Return _rowIdx < Me.RowHandles.Count
      End Function

      Public Sub Reset() Implements IEnumerator.Reset
        _rowIdx = -1
      End Sub

      Private disposedValue As Boolean ' To detect redundant calls
      ' IDisposable
      Protected Overridable Sub Dispose(disposing As Boolean)
        ' The enumerator owns no resources, so disposing only sets the flag.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
      End Sub

      ' This code added by Visual Basic to correctly implement the disposable pattern.
      Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
      End Sub
    End Class
  End Structure
End Structure
