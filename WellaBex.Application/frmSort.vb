Imports Janus.Windows.GridEX

''' <summary>
''' "Sort" of a grid view: up to four columns to sort by, each ascending or descending.
''' </summary>
Public Class frmSort
    Inherits System.Windows.Forms.Form

    Private Const Levels As Integer = 4
    Private Const NoneText As String = "(none)"
    Private ReadOnly cmbColumns(Levels - 1) As ComboBox
    Private ReadOnly rbDescending(Levels - 1) As RadioButton
    Private _table As GridEXTable

    Public Sub New()
        Me.Text = "Sort"
        Me.ClientSize = New Size(400, 60 + Levels * 52)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        For i As Integer = 0 To Levels - 1
            Dim box As New GroupBox With {.Text = If(i = 0, "Sort items by", "Then by"), .Bounds = New Rectangle(12, 8 + i * 52, 376, 48)}
            cmbColumns(i) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(8, 18, 200, 21)}
            Dim asc As New RadioButton With {.Text = "Ascending", .Checked = True, .Bounds = New Rectangle(220, 18, 75, 20)}
            rbDescending(i) = New RadioButton With {.Text = "Descending", .Bounds = New Rectangle(296, 18, 78, 20)}
            box.Controls.AddRange(New Control() {cmbColumns(i), asc, rbDescending(i)})
            Me.Controls.Add(box)
        Next
        Dim btnClear As New Button With {.Text = "Clear All", .Bounds = New Rectangle(12, Me.ClientSize.Height - 35, 75, 23)}
        AddHandler btnClear.Click, Sub()
                                       For Each c As ComboBox In cmbColumns
                                           c.SelectedIndex = 0
                                       Next
                                   End Sub
        Dim btnOk As New Button With {.Text = "OK", .Bounds = New Rectangle(232, Me.ClientSize.Height - 35, 75, 23), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Bounds = New Rectangle(313, Me.ClientSize.Height - 35, 75, 23), .DialogResult = DialogResult.Cancel}
        AddHandler btnOk.Click, AddressOf ApplySort
        Me.Controls.AddRange(New Control() {btnClear, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>Shows the dialog for the view's grid; OK replaces the sort of its root table.</summary>
    Public Overloads Function ShowDialog(ByVal view As GridEXView, ByVal parent As Form) As DialogResult
        _table = view.GridEX.RootTable
        Dim columns = (From c As GridEXColumn In _table.Columns Where c.AllowSort AndAlso c.ShowInFieldChooser).ToArray()
        For i As Integer = 0 To Levels - 1
            cmbColumns(i).Items.Add(NoneText)
            cmbColumns(i).Items.AddRange(columns)
            cmbColumns(i).SelectedIndex = 0
            If i < _table.SortKeys.Count AndAlso _table.SortKeys(i).Column IsNot Nothing Then
                cmbColumns(i).SelectedItem = _table.SortKeys(i).Column
                rbDescending(i).Checked = _table.SortKeys(i).SortOrder = Janus.Windows.GridEX.SortOrder.Descending
            End If
        Next
        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub ApplySort(ByVal sender As Object, ByVal e As EventArgs)
        _table.SortKeys.Clear()
        For i As Integer = 0 To Levels - 1
            Dim column As GridEXColumn = TryCast(cmbColumns(i).SelectedItem, GridEXColumn)
            If column Is Nothing OrElse _table.SortKeys.Any(Function(k) k.Column Is column) Then Continue For
            _table.SortKeys.Add(column, If(rbDescending(i).Checked, Janus.Windows.GridEX.SortOrder.Descending, Janus.Windows.GridEX.SortOrder.Ascending))
        Next
    End Sub

End Class
