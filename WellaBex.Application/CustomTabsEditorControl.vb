' Grid-based editor for a list of custom tabs. The caller fills the grid through BindGrid, and the
' Delete, AddNew and Edit hooks for the buttons and double-click are left to a derived control.
Imports WellaBex.WinControls
Imports Janus.Windows.GridEX

Public Class CustomTabsEditorControl
    Inherits EditorControl

    Public Overloads Overrides Sub OnSelectedPage()
        dgvCustomTabs.MoveFirst()
    End Sub

    ''' <summary>
    ''' The data source is supplied from outside instead of being pulled through an overridable
    ''' method.
    ''' </summary>
    Public Sub BindGrid(ByVal dataSource As Object)
        dgvCustomTabs.DataSource = dataSource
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
       InitializeComponent()        
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddNew()
    End Sub

    Private Sub btdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgvCustomTabs.SelectedItems.Count > 0 Then
            ' This deletes the first selected item immediately, with no confirmation prompt. No
            ' rebind or cache clearing happens here.
            Delete(dgvCustomTabs.SelectedItems(0).GetRow.DataRow)
        End If
    End Sub

    Private Sub dgvCustomFields_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvCustomTabs.DoubleClick
        Dim area As GridArea = dgvCustomTabs.HitTest()

        Select Case area
            Case GridArea.Cell, GridArea.Column, GridArea.GroupByBox
                Dim selRow As GridEXSelectedItem
                ' The empty-selection check sits inside the case, so double-clicks on other grid
                ' areas skip it entirely.
                If dgvCustomTabs.SelectedItems.Count = 0 Then Exit Select
                selRow = dgvCustomTabs.SelectedItems(0)
                If selRow.RowType = RowType.Record Then
                    Edit(selRow.GetRow.DataRow)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Receives the bound DataRow object of the selected row, and does nothing unless a derived
    ''' control overrides it.
    ''' </summary>
    Public Overridable Sub Delete(ByVal obj As Object)

    End Sub
    Public Overridable Sub AddNew()

    End Sub
    Public Overridable Sub Edit(ByVal obj As Object)

    End Sub
End Class
