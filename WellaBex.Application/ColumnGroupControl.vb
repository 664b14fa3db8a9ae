Imports Janus.Windows.GridEX

''' <summary>
''' Group By editor (frmGroupBy) for a group by one field: the field, its sort order and how its
''' values are grouped. Every change is written to the group at once and raises RefreshData.
''' </summary>
Public Class ColumnGroupControl
    Inherits System.Windows.Forms.UserControl
    Implements IEditGroupControl

    Public Event RefreshData As EventHandler Implements IEditGroupControl.RefreshData

    Private ReadOnly _group As GridEXGroup
    Private ReadOnly cmbColumn As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly rbAscending As New RadioButton With {.Text = "Ascending", .AutoSize = True}
    Private ReadOnly rbDescending As New RadioButton With {.Text = "Descending", .AutoSize = True}
    Private ReadOnly cmbInterval As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

    Public Sub New(ByVal group As GridEXGroup, ByVal table As GridEXTable)
        _group = group
        Controls.Add(New Label With {.Text = "Group items by:", .Location = New Point(8, 10), .AutoSize = True})
        cmbColumn.SetBounds(8, 28, 220, 21)
        cmbColumn.Items.AddRange((From c As GridEXColumn In table.Columns Where table.CanGroupBy(c)).ToArray())
        rbAscending.Location = New Point(8, 58)
        rbDescending.Location = New Point(110, 58)
        Controls.Add(New Label With {.Text = "Group by:", .Location = New Point(8, 88), .AutoSize = True})
        cmbInterval.SetBounds(8, 106, 220, 21)
        For Each value As GroupInterval In [Enum].GetValues(GetType(GroupInterval))
            cmbInterval.Items.Add(value)
        Next
        Controls.AddRange(New Control() {cmbColumn, rbAscending, rbDescending, cmbInterval})
        cmbColumn.SelectedItem = group.Column
        rbDescending.Checked = group.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
        rbAscending.Checked = Not rbDescending.Checked
        cmbInterval.SelectedItem = group.GroupInterval
        AddHandler cmbColumn.SelectedIndexChanged, AddressOf OnChanged
        AddHandler rbDescending.CheckedChanged, AddressOf OnChanged
        AddHandler cmbInterval.SelectedIndexChanged, AddressOf OnChanged
    End Sub

    Private Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
        _group.Column = TryCast(cmbColumn.SelectedItem, GridEXColumn)
        _group.SortOrder = If(rbDescending.Checked, Janus.Windows.GridEX.SortOrder.Descending, Janus.Windows.GridEX.SortOrder.Ascending)
        If cmbInterval.SelectedItem IsNot Nothing Then _group.GroupInterval = DirectCast(cmbInterval.SelectedItem, GroupInterval)
        RaiseEvent RefreshData(Me, EventArgs.Empty)
    End Sub

End Class
