Imports Janus.Windows.GridEX

''' <summary>
''' Group By editor (frmGroupBy) for a custom group of the filter-conditions kind: the field whose
''' values the group rows are built from, and their order. Every change is written to the group at
''' once and raises RefreshData.
''' </summary>
Public Class ConditionalGroupControl
    Inherits System.Windows.Forms.UserControl
    Implements IEditGroupControl

    Public Event RefreshData As EventHandler Implements IEditGroupControl.RefreshData

    Private ReadOnly _group As GridEXGroup
    Private ReadOnly cmbColumn As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly rbDescending As New RadioButton With {.Text = "Descending", .AutoSize = True}

    Public Sub New(ByVal group As GridEXGroup, ByVal table As GridEXTable)
        _group = group
        If group.CustomGroup Is Nothing Then
            group.CustomGroup = New GridEXCustomGroup With {.CustomGroupType = CustomGroupType.FilterConditions}
        End If
        Controls.Add(New Label With {.Text = "Build the groups from:", .Location = New Point(8, 10), .AutoSize = True})
        cmbColumn.SetBounds(8, 28, 220, 21)
        cmbColumn.Items.AddRange((From c As GridEXColumn In table.Columns Where table.CanGroupBy(c)).ToArray())
        Dim rbAscending As New RadioButton With {.Text = "Ascending", .AutoSize = True, .Location = New Point(8, 58)}
        rbDescending.Location = New Point(110, 58)
        Controls.AddRange(New Control() {cmbColumn, rbAscending, rbDescending})
        cmbColumn.SelectedItem = group.Column
        rbDescending.Checked = group.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
        rbAscending.Checked = Not rbDescending.Checked
        AddHandler cmbColumn.SelectedIndexChanged, AddressOf OnChanged
        AddHandler rbDescending.CheckedChanged, AddressOf OnChanged
    End Sub

    Private Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
        _group.Column = TryCast(cmbColumn.SelectedItem, GridEXColumn)
        _group.SortOrder = If(rbDescending.Checked, Janus.Windows.GridEX.SortOrder.Descending, Janus.Windows.GridEX.SortOrder.Ascending)
        RaiseEvent RefreshData(Me, EventArgs.Empty)
    End Sub

End Class
