' A grid-based editor for a list of ordered detail records, with buttons to add, edit, delete and
' move rows up or down. Add, edit and delete are empty overridable hooks, and the rows come from
' GetDataSource, so a derived control supplies the real behaviour. BindDetailFields binds that
' source and sorts it by Order, then Name. Moving a row goes through ConfiguratorOrderedHandler,
' which swaps the row with its neighbour, renumbers and saves the changed Order values, then calls
' back into RefreshData and reselects the moved row by its Id.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.WinControls
Imports WellaBex.WinControls.JanusControls
Imports Janus.Windows.GridEX

Public Class CustomFieldsEditorControl
    Inherits EditorControl
    Implements IRefreshable

    ''' <summary>
    ''' Owns the move-up/down logic for dgvCustomFields. It is created in the constructor with this
    ''' control as the IRefreshable that gets rebound after a reorder.
    ''' </summary>
    Private oh As ConfiguratorOrderedHandler

    Public Overloads Overrides Sub OnSelectedPage()
        dgvCustomFields.MoveFirst()
    End Sub

    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            End If
            Return False
        End Get
    End Property


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        dgvCustomFields.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight

        ' The handler holds this control only through a WeakReference, so the link back does not
        ' keep the control alive.
        oh = New ConfiguratorOrderedHandler(dgvCustomFields, Me)

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddNew()
    End Sub

    Private Sub btdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgvCustomFields.SelectedItems.Count > 0 Then
            ' Only the first selected item is deleted, even when several rows are selected.
            If MessageBox.Show(Me, "Are you sure that you want to delete selected row", "Confirm", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
                Delete(dgvCustomFields.SelectedItems(0).GetRow.DataRow)
                ' The global cache is cleared before rebinding so that the rebound grid reflects
                ' the deletion rather than cached data.
                BusinessLayer.GlobalCache.ClearCache()
                BindDetailFields()
            End If
        End If


    End Sub

    Private Sub dgvCustomFields_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvCustomFields.DoubleClick
        Dim area As GridArea = dgvCustomFields.HitTest()
        ' This guard runs before the area check, so a double-click with nothing selected never
        ' reaches Edit.
        If dgvCustomFields.SelectedItems.Count = 0 Then Return

        Select Case area
            ' Only clicks on cells, column headers or the group-by box open the editor, and only
            ' for record rows, not group or total rows.
            Case GridArea.Cell, GridArea.Column, GridArea.GroupByBox
                Dim selRow As GridEXSelectedItem
                selRow = dgvCustomFields.SelectedItems(0)
                If selRow.RowType = RowType.Record Then
                    Edit(selRow.GetRow.DataRow)
                End If
        End Select


    End Sub
    Public Overridable Sub Delete(ByVal obj As Object)

    End Sub
    Public Overridable Sub AddNew()

    End Sub
    Public Overridable Sub Edit(ByVal obj As Object)

    End Sub

    Private Sub CustomFieldsEditorControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub UiButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton1.Click
        oh.MoveUp()
    End Sub

    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click
        oh.MoveDown()
    End Sub


    ''' <summary>
    ''' A derived control must override this before BindDetailFields or RefreshData is called, or
    ''' the bind throws.
    ''' </summary>
    Protected Overridable Function GetDataSource() As Object
        Throw New NotImplementedException()
    End Function

    Protected Sub BindDetailFields()
        dgvCustomFields.DataSource = GetDataSource()
        ' Sort keys are added only on the first bind, so a sort the user picks later is not
        ' overwritten by a rebind.
        If dgvCustomFields.RootTable.SortKeys.Count = 0 Then
            Try
                dgvCustomFields.RootTable.SortKeys.Add("Order", Janus.Windows.GridEX.SortOrder.Ascending)
                dgvCustomFields.RootTable.SortKeys.Add("Name", Janus.Windows.GridEX.SortOrder.Ascending)
            Catch
                'no config
            End Try
        End If
        Try
            dgvCustomFields.MoveFirst()
        Catch
            'no records
        End Try


    End Sub

    Public Sub RefreshData() Implements IRefreshable.RefreshData
        BindDetailFields()
    End Sub
End Class

Public Class ConfiguratorOrderedHandler
    Private ReadOnly _grid As GridEX
    Private ReadOnly _parent As WeakReference

    Public Sub MoveUp()
        ChangeCurrentRowIndex(-1)
    End Sub
    Public Sub MoveDown()
        ChangeCurrentRowIndex(1)
    End Sub

    Public Sub New(ByVal grid As GridEX, ByVal parent As IRefreshable)
        _grid = grid
        _parent = New WeakReference(parent)
    End Sub


    ''' <summary>
    ''' pos is -1 for up and +1 for down. For example, with rows at positions 0, 1 and 2 holding
    ''' Order 1, 2 and 3, moving up from position 2 gives newpos 1. The two rows swap in the array,
    ''' and UpdateDataIndex then gives the moved row Order 2 and the displaced row Order 3.
    ''' </summary>
    Private Sub ChangeCurrentRowIndex(ByVal pos As Integer)
        Dim currrow As GridEXRow = _grid.CurrentRow
        If Not currrow Is Nothing Then
            ' Any pending cell edit is committed first, so it is not lost when the grid is
            ' rebound.
            currrow.EndEdit()
            Dim newpos As Integer = currrow.Position + pos
            ' A move past either end of the list does nothing.
            If newpos >= 0 Then
                Dim rows As GridEXRow() = _grid.GetDataRows()
                If newpos < rows.Length Then
                    Dim targetrow As GridEXRow = rows.FirstOrDefault(Function(x) x.Position = newpos)

                    If Not targetrow Is Nothing Then
                        Dim curpos As Integer = Array.IndexOf(rows, currrow)
                        Dim newPos2 As Integer = Array.IndexOf(rows, targetrow)

                        rows(curpos) = targetrow
                        rows(newPos2) = currrow

                        UpdateDataIndex(rows)

                    End If
                End If

            End If
        End If


    End Sub

    <DebuggerStepThrough()> _
    Public Function GetDetails(ByVal dataRows As IEnumerable(Of GridEXRow)) As IEnumerable(Of IOrderedEditableDetail)
        Return From row In dataRows Let detail = TryCast(row.DataRow, IOrderedEditableDetail) Where Not detail Is Nothing Select detail
    End Function


    Public Sub EnableAll(ByVal dataRows As GridEXRow(), ByVal enable As Boolean)

        ' Only details whose Enabled flag actually changes are saved, one SaveObject call each.
        For Each detail In GetDetails(dataRows)
            If detail Is Nothing Then Return
            If detail.Enabled <> enable Then
                detail.Enabled = enable
                DirectCast(detail, BusinessLayer.IClaritySaveable).SaveObject()
            End If
        Next

    End Sub
    Public Sub RefreshRows()
        ' The Id of the current row is captured before the rebind, because RefreshData replaces
        ' the data source and loses the current row. Guid.Empty means there is nothing to
        ' reselect.
        Dim rowId As Guid = Guid.Empty
        Dim currrow As GridEXRow = _grid.CurrentRow
        If Not currrow Is Nothing Then
            Dim hasId As IHasId = TryCast(currrow.DataRow, IHasId)
            If Not hasId Is Nothing Then
                rowId = hasId.Id
            End If
        End If
        ' If the parent control has been garbage-collected, the rebind is skipped, but reselection
        ' is still attempted.
        Dim refreshable As IRefreshable = TryCast(_parent.Target, IRefreshable)
        If refreshable IsNot Nothing Then refreshable.RefreshData()

        If rowId <> Guid.Empty Then
            For Each row As GridEXRow In _grid.GetRows
                Dim hasId As IHasId = TryCast(row.DataRow, IHasId)
                If Not hasId Is Nothing Then
                    If hasId.Id = rowId Then
                        _grid.Row = row.Position
                        _grid.Focus()
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Orders are renumbered 1, 2, 3 and so on, following the array order, which makes them
    ''' contiguous after every move. Only details whose Order changes are saved.
    ''' </summary>
    Private Sub UpdateDataIndex(ByVal dataRows As GridEXRow())
        Dim index As Integer
        index = 0
        For Each detail In GetDetails(dataRows)
            If detail Is Nothing Then Return
            index = index + 1
            If detail.Order <> index Then
                detail.Order = index
                DirectCast(detail, BusinessLayer.IClaritySaveable).SaveObject()
            End If
        Next

        RefreshRows()
    End Sub

End Class
