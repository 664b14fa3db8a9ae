Imports Janus.Windows.GridEX

''' <summary>
''' Group By editor (frmGroupBy) for a group by several fields at once (a composite-columns
''' custom group): the fields are checked in a list, in column order. Every change is written to
''' the group at once and raises RefreshData.
''' </summary>
Public Class CompositeColumnsGroupcontrol
    Inherits System.Windows.Forms.UserControl
    Implements IEditGroupControl

    Public Event RefreshData As EventHandler Implements IEditGroupControl.RefreshData

    Private ReadOnly _group As GridEXGroup
    Private ReadOnly lstColumns As New CheckedListBox With {.CheckOnClick = True}

    Public Sub New(ByVal group As GridEXGroup, ByVal table As GridEXTable)
        _group = group
        If group.CustomGroup Is Nothing Then
            group.CustomGroup = New GridEXCustomGroup With {.CustomGroupType = CustomGroupType.CompositeColumns}
        End If
        Controls.Add(New Label With {.Text = "Group items by these fields:", .Location = New Point(8, 10), .AutoSize = True})
        lstColumns.SetBounds(8, 28, 220, 160)
        lstColumns.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        For Each c As GridEXColumn In table.Columns
            If table.CanGroupBy(c) Then
                lstColumns.Items.Add(c, group.CustomGroup.CompositeColumns.Contains(c))
            End If
        Next
        Controls.Add(lstColumns)
        AddHandler lstColumns.ItemCheck, Sub() BeginInvoke(New MethodInvoker(AddressOf OnChanged))
    End Sub

    ''' <summary>Runs after the check change has been applied to the list.</summary>
    Private Sub OnChanged()
        _group.CustomGroup.CompositeColumns = lstColumns.CheckedItems.Cast(Of GridEXColumn)().ToArray()
        _group.Column = _group.CustomGroup.CompositeColumns.FirstOrDefault()
        RaiseEvent RefreshData(Me, EventArgs.Empty)
    End Sub

End Class
