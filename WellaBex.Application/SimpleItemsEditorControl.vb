''' <summary>
''' A single-column grid editor whose add, delete and double-click actions call the overridable
''' AddNew, Delete and Edit hooks. Those hooks are empty here, so a derived control must supply the
''' actual data work. The first grid column's caption and bound member are exposed as properties.
''' Deleting needs a selected row and an OK confirmation, and afterwards clears the business layer's
''' global cache.
''' </summary>
Public Class SimpleItemsEditorControl

    ''' <summary>
    ''' Returns the grid to its first row whenever the page is selected.
    ''' </summary>
    Public Overrides Sub OnSelectedPage()
        dgvItems.MoveFirst()
    End Sub

    ''' <summary>
    ''' Design mode here depends only on UIUtils.IsDevStudio.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' These properties always address column index 0, so the grid must have at least one column.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ColumnHeader() As String
        Get
        Return Me.dgvItems.RootTable.Columns.Item(0).Caption
        End Get
        Set(ByVal value As String)
            Me.dgvItems.RootTable.Columns.Item(0).Caption = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property ColumnBoundFiled() As String
        Get
        Return Me.dgvItems.RootTable.Columns.Item(0).DataMember
        End Get
        Set(ByVal value As String)
            Me.dgvItems.RootTable.Columns.Item(0).DataMember = value
        End Set
    End Property


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddNew()
    End Sub

    Private Sub btdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' AndAlso means the confirmation is shown only when a row is selected, and only the first
        ' selected row is passed on.
        If (Me.dgvItems.SelectedItems.Count > 0) AndAlso _
            MessageBox.Show(Me, "Are you sure that you want to delete selected row", _
                "Confirm", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
            Delete(Me.dgvItems.SelectedItems(0).GetRow().DataRow)
            WellaBex.BusinessLayer.GlobalCache.ClearCache()
        End If
    End Sub

    Private Sub dgvItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvItems.DoubleClick


        ' Double-clicks on headers or other areas fall through, and the RowType check lets only
        ' data records reach Edit.
        Select Case Me.dgvItems.HitTest()
            Case Janus.Windows.GridEX.GridArea.Cell _
                , Janus.Windows.GridEX.GridArea.RecordRow _
                , Janus.Windows.GridEX.GridArea.RowIndicator
                Dim si As Janus.Windows.GridEX.GridEXSelectedItem = Me.dgvItems.SelectedItems(0)
                If si.RowType = Janus.Windows.GridEX.RowType.Record Then
                    Edit(si.GetRow().DataRow)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Empty overridable hooks that a derived editor fills in, each receiving the grid row's
    ''' underlying DataRow or nothing.
    ''' </summary>
    Overridable Sub Delete(ByVal obj As Object)

    End Sub
    Overridable Sub AddNew()

    End Sub

    Overridable Sub Edit(ByVal obj As Object)

    End Sub
End Class
