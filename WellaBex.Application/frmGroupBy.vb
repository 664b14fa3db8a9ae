' Lets the user edit the grouping of a GridEX view on a buffered copy, and changes the live grid
' only when the dialog returns OK. ShowDialog copies the live grid's layout into bufferGrid
' through a memory stream, rebinds its data and dropdowns, selects its root table and fills the
' combos. The group list grid is bound to groupCollection, a working copy of the current table's
' groups. Selecting a row sets SelectedGroup, which swaps in an editor control for that kind of
' group, while the commands add, remove or reorder groups after validating the current one.
' CreateGroups writes the list back into the table when the table changes and after OK; the
' buffered layout is then loaded into the live grid and its dropdowns are rebound.
Imports Janus.Windows.GridEX
Imports Janus.Windows.EditControls

''' <summary>
''' Represents the dialog for editing the GridEXGroup configuration of a GridEXTable.
''' </summary>
Public Class frmGroupBy
#Region " Private Members "
    ' There are selected groups on the dialog, that are not addded to the table
    ' until click OK 
    Dim groupCollection As ArrayList
    ' A grid with the same grouping that the original one, but buffered, so
    ' the changes will not happen at the original grid
    Dim bufferGrid As GridEX
    ''' <summary>
    ''' The editor shown in uiPanel1 for the selected group; it must implement IEditGroupControl,
    ''' and it is disposed when replaced.
    ''' </summary>
    Private mActiveControl As UserControl
    Private mSelectedGroup As GridEXGroup
    ''' <summary>
    ''' The bufferGrid table whose groups are being edited: the root table, or any child table
    ''' picked in cboTables.
    ''' </summary>
    Private mTable As GridEXTable
#End Region
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Update Visual Style
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub
#Region " Public Members "
    ''' <summary>
    ''' Works on bufferGrid so that Cancel leaves the live grid untouched; on OK the layout is
    ''' copied back only if CreateGroups succeeds, otherwise the live grid keeps its layout.
    ''' </summary>
    Public Function ShowDialog(ByVal gridView As GridEXView, ByVal parent As Form) As System.Windows.Forms.DialogResult
        Dim grid As CustomizedGridEx = gridView.GridEX
        Dim theStream As New IO.MemoryStream
        ' The layout is saved and the stream rewound to position 0 so that LoadLayoutFile reads it
        ' from the start and not from its end.
        grid.SaveLayoutFile(theStream)
        theStream.Flush()
        theStream.Position = 0
        bufferGrid = New GridEX
        bufferGrid.LoadLayoutFile(theStream)
        bufferGrid.BindingContext = Me.BindingContext
        bufferGrid.SetDataBinding(grid.DataSource, grid.DataMember)
        bufferGrid.ImageList = grid.ImageList
        Dim ii As Integer

        ' The dropdowns restored from the layout are bound by index to the live grid's sources,
        ' which relies on both grids holding the same dropdowns in the same order.
        For ii = 0 To grid.DropDowns.Count - 1
            Dim dp As GridEXDropDown = grid.DropDowns(ii)
            Dim dropDown As GridEXDropDown = bufferGrid.DropDowns(ii)
            dropDown.SetDataBinding(dp.DataSource, dp.DataMember)
        Next
        theStream.Dispose()
        ' On first use groupCollection is still Nothing, so the CreateGroups call inside the Table
        ' setter writes nothing and only the group list is filled.
        Me.Table = bufferGrid.RootTable
        ' Selecting the root table in cboTables may raise SelectedItemChanged, but the Table
        ' setter ignores the same table.
        FillTablesCombo()
        FillHierarchicalGroupModeCombo()
        ' Makes the expand command show the unchecked state when the buffered grid starts
        ' collapsed.
        If (bufferGrid.GroupMode = GroupMode.Collapsed) And Me.UiCommandManager1.Commands.Contains("cmdExpand") Then
            Me.UiCommandManager1.Commands("cmdExpand").IsChecked = False
            Me.UiCommandManager1.Commands("cmdExpand").Text = "All collapsed"
        End If
        If (MyBase.ShowDialog(parent) = System.Windows.Forms.DialogResult.OK) Then
            ' Create groups if needed
            If Not CreateGroups() Then
                ' CreateGroups has already shown the error, and the live grid keeps its previous
                ' layout.
                Return Me.DialogResult
            End If
            ' The same stream round trip in the other direction, from bufferGrid into the live
            ' grid.
            theStream = New IO.MemoryStream()
            bufferGrid.SaveLayoutFile(theStream)
            theStream.Flush()
            theStream.Position = 0
            grid.LoadLayoutFile(theStream)
            ' Make sure we reconnect all the dropdowns
            For ii = 0 To grid.DropDowns.Count - 1
                Dim dp As GridEXDropDown = grid.DropDowns(ii)
                Dim dropDown As GridEXDropDown = bufferGrid.DropDowns(ii)
                ' The live grid's dropdowns get the sources of the buffered dropdowns with the
                ' same index once the layout has been reloaded.
                dp.SetDataBinding(dropDown.DataSource, dropDown.DataMember)
            Next

            ' Refetch makes the live grid regroup its rows under the new layout.
            grid.Refetch()
        End If

        Return Me.DialogResult
    End Function

    ''' <summary>
    ''' The setter first writes the edited list into the table being left, then rebuilds the list
    ''' from the new table; assigning the current table again does nothing.
    ''' </summary>
    Public Property Table() As GridEXTable
        Get
            Return mTable
        End Get
        Set(ByVal value As GridEXTable)
            If Me.mTable IsNot value Then
                ' mTable is still the old table here, so the pending list lands in the table being
                ' left; the result of CreateGroups is not checked.
                CreateGroups()

                mTable = value
                Me.OnTableChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning a different group replaces the editor control through OnSelectedGroupChanged;
    ''' assigning the same group does nothing.
    ''' </summary>
    Public Property SelectedGroup() As GridEXGroup
        Get
            Return mSelectedGroup
        End Get
        Set(ByVal value As GridEXGroup)
            If mSelectedGroup IsNot value Then
                mSelectedGroup = value
                OnSelectedGroupChanged(mSelectedGroup)
            End If

        End Set
    End Property
    ''' <summary>
    ''' The previous control is unhooked and disposed before the new one is added; a value that does
    ''' not implement IEditGroupControl makes DirectCast throw InvalidCastException. Assigning
    ''' Nothing only removes the old editor.
    ''' </summary>
    Public Property ActiveGroupControl() As UserControl
        Get
            Return mActiveControl
        End Get
        Set(ByVal value As UserControl)
            If Me.mActiveControl IsNot Nothing Then
                RemoveHandler DirectCast(Me.mActiveControl, IEditGroupControl).RefreshData, AddressOf ActiveControl_RefreshData
                Me.mActiveControl.Dispose()
            End If
            mActiveControl = value
            If Me.mActiveControl IsNot Nothing Then
                AddHandler DirectCast(Me.mActiveControl, IEditGroupControl).RefreshData, AddressOf ActiveControl_RefreshData
                Me.uiPanel1.InnerContainer.Controls.Add(Me.mActiveControl)
            End If
        End Set
    End Property
#End Region

#Region " Private methods "
    Private Sub OnTableChanged()
        FillGroupList()
        If (Me.UiCommandManager1.Commands.Contains("cmdHierarchicalGroupMode")) Then
            ' The hierarchical group mode combo is only shown for tables that do not use child
            ' tables for their hierarchy, and its value is synced to the new table.
            If (mTable.HierarchicalMode <> HierarchicalMode.UseChildTables) Then
                Me.UiCommandManager1.Commands("cmdHierarchicalGroupMode").IsVisible = True
                Dim cbo As UIComboBox = Me.UiCommandManager1.Commands("cmdHierarchicalGroupMode").GetUIComboBox

                cbo.SelectedValue = Table.SelfReferencingSettings.HierarchicalGroupMode
            Else
                Me.UiCommandManager1.Commands("cmdHierarchicalGroupMode").IsVisible = False
            End If

        End If

    End Sub

#Region " Group List "
    ''' <summary>
    ''' The list holds the same group objects as the table, so editors change group properties at
    ''' once, while adding, removing and reordering stay in the list until CreateGroups.
    ''' </summary>
    Private Sub FillGroupList()
        groupCollection = New ArrayList
        Dim group As GridEXGroup
        For Each group In Me.Table.Groups
            groupCollection.Add(group)
        Next
        Dim col As GridEXColumn
        ' A fresh single-column table is bound to HeaderCaption, so each group in the ArrayList
        ' appears as one row showing its caption.
        Me.grdGroupList.RootTable = New GridEXTable
        col = New GridEXColumn()
        col.DataMember = "HeaderCaption"
        col.Key = "HeaderCaption"
        col.ColumnType = ColumnType.Text
        col.Selectable = False
        Me.grdGroupList.RootTable.Columns.Add(col)
        Me.grdGroupList.ColumnAutoResize = True
        Me.grdGroupList.SetDataBinding(groupCollection, "")
        EnableControls()
    End Sub

#End Region

#Region " Table Combo "
    Private WithEvents cboHierarchicalGroupMode As UIComboBox
    Private Sub FillHierarchicalGroupModeCombo()
        If (Me.UiCommandManager1.Commands.Contains("cmdHierarchicalGroupMode")) Then
            Dim cbo As UIComboBox = Me.UiCommandManager1.Commands("cmdHierarchicalGroupMode").GetUIComboBox
            cbo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
            ' Each item carries its enum value, so SelectedValue can be set straight from the
            ' table's setting.
            cbo.Items.Add("All Rows", HierarchicalGroupMode.AllRows)
            cbo.Items.Add("Parent Rows", HierarchicalGroupMode.ParentOnly)
            cbo.SelectedValue = Table.SelfReferencingSettings.HierarchicalGroupMode
            cboHierarchicalGroupMode = cbo
        End If

    End Sub
    Private WithEvents cboTables As UIComboBox
    Private Sub FillTablesCombo()
        If (Me.UiCommandBar1.Commands.Contains("cmdTableList")) Then
            ' The table combo is only useful when the root has child tables; otherwise the command
            ' is hidden.
            If bufferGrid.RootTable.ChildTables.Count > 0 Then
                cboTables = Me.UiCommandBar1.Commands("cmdTableList").GetUIComboBox
                cboTables.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                cboTables.ImageList = Me.bufferGrid.ImageList
                AddChildTables(cboTables, bufferGrid.RootTable, 0)
                cboTables.SelectedValue = Me.bufferGrid.RootTable
            Else
                Me.UiCommandManager1.Commands("cmdTableList").IsVisible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the tables depth first, each under its parent. For example, a root with child A, which
    ''' has child B, and a second child C is listed as root (indent 0), A (1), B (2), C (1).
    ''' </summary>
    Private Sub AddChildTables(ByVal cboTables As UIComboBox, ByVal table As GridEXTable, ByVal indent As Integer)
        Dim item As New UIComboBoxItem(table.Caption, table)
        item.ImageIndex = table.ImageIndex
        item.IndentLevel = indent
        cboTables.Items.Add(item)
        Dim subTable As GridEXTable
        For Each subTable In table.ChildTables
            AddChildTables(cboTables, subTable, indent + 1)
        Next
    End Sub
#End Region


    ''' <summary>
    ''' Creates the data grouping in the associated table.
    ''' </summary>
    Private Function CreateGroups() As Boolean
        ' Returns False only when an exception is caught; a Nothing list leaves the table as it
        ' is, and an empty list clears all its groups.
        Try
            If (groupCollection IsNot Nothing) Then
                ' Rebuilds the table's groups in list order. Groups with neither a Column nor a
                ' custom group are not added.
                Me.Table.Groups.Clear()
                If groupCollection.Count > 0 Then
                    Dim groupList(groupCollection.Count - 1) As GridEXGroup
                    groupCollection.CopyTo(groupList)
                    ' Groups are added in list order, so the list order becomes the grouping
                    ' order.
                    For Each group As GridEXGroup In groupList
                        ' In some cases the column could be nothing
                        If group.Column IsNot Nothing OrElse group.CustomGroup IsNot Nothing Then
                            Me.Table.Groups.Add(group)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Returning False stops ShowDialog from copying the layout into the live grid.
            WellaBexApp.ShowEx(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Enable or disable the group buttons according to the status of the group grid
    ''' </summary>
    Private Sub EnableControls()
        If Me.UiCommandManager1.Commands.Contains("cmdMoveUp") Then
            ' With three groups: row 0 disables Move Up, row 2 disables Move Down (2 < 2 is
            ' false), and row -1 on an empty list disables both.
            Me.UiCommandManager1.Commands("cmdMoveUp").IsEnabled = Me.grdGroupList.Row > 0
        End If
        If Me.UiCommandManager1.Commands.Contains("cmdMoveDown") Then
            Me.UiCommandManager1.Commands("cmdMoveDown").IsEnabled = Me.grdGroupList.Row < Me.grdGroupList.RecordCount - 1
        End If
        If Me.UiCommandManager1.Commands.Contains("cmdRemove") Then
            Me.UiCommandManager1.Commands("cmdRemove").IsEnabled = (SelectedGroup IsNot Nothing)

        End If
    End Sub
    ''' <summary>
    ''' Nothing counts as valid, so commands work with no selection. Custom groups are checked by
    ''' ValidateCustomGroup; a plain group needs a column, or the user is told and False is
    ''' returned.
    ''' </summary>
    Private Function ValidateGroup(ByVal group As GridEXGroup) As Boolean
        If group Is Nothing Then
            Return True
        End If
        If group.CustomGroup IsNot Nothing Then
            Return ValidateCustomGroup(group.CustomGroup)
        End If

        If group.Column IsNot Nothing Then
            Return True
        End If
        WellaBexApp.Show("Select a field for the group or remove the group", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function


    ''' <summary>
    ''' Only composite-column groups are checked: they need at least one column, and each must pass
    ''' CanGroupBy on the current table. The check stops at the first failure.
    ''' </summary>
    Private Function ValidateCustomGroup(ByVal customGroup As GridEXCustomGroup) As Boolean
        If customGroup.CustomGroupType = CustomGroupType.CompositeColumns Then
            If customGroup.CompositeColumns Is Nothing OrElse customGroup.CompositeColumns.Length = 0 Then
                WellaBexApp.Show("CompositeColumns are not defined in the group", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Dim column As GridEXColumn
            For Each column In customGroup.CompositeColumns
                If Not Me.Table.CanGroupBy(column) Then
                    WellaBexApp.Show("Column '" & column.DataMember & "' can not be used in a group of this table.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Next
        End If
        Return True
    End Function
    ''' <summary>
    ''' For example, the list [A, B, C] at row 2 becomes [A, C, B], and MoveTo keeps the moved group
    ''' C as the current row at 1.
    ''' </summary>
    Private Sub MoveUp()
        If (Me.grdGroupList.Row > 0) Then
            Dim row As Integer = Me.grdGroupList.Row
            Dim group As GridEXGroup = CType(Me.groupCollection(row), GridEXGroup)
            groupCollection.RemoveAt(row)
            groupCollection.Insert(row - 1, group)
            Me.grdGroupList.Refetch()
            Me.grdGroupList.MoveTo(row - 1)
        End If

    End Sub
    Private Sub MoveDown()
        ' Moves the group one place later, mirroring MoveUp; the bound is checked against
        ' groupCollection.Count.
        If (Me.grdGroupList.Row < groupCollection.Count - 1) Then
            Dim row As Integer = Me.grdGroupList.Row
            Dim group As GridEXGroup = CType(Me.groupCollection(row), GridEXGroup)
            groupCollection.RemoveAt(row)
            groupCollection.Insert(row + 1, group)
            Me.grdGroupList.Refetch()
            Me.grdGroupList.MoveTo(row + 1)
        End If

    End Sub
#End Region 'End Private methods

#Region " Handle Events "

    ''' <summary>
    ''' Raised by the active editor so that the list redraws the changed group's caption and icon.
    ''' </summary>
    Private Sub ActiveControl_RefreshData(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.grdGroupList.Refresh()
    End Sub


    Private Sub cboTables_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTables.SelectedItemChanged
        Dim combo As UIComboBox = CType(sender, UIComboBox)
        ' Switching tables goes through the Table setter, so the edits to the previous table are
        ' written into it first.
        Me.Table = CType(combo.SelectedItem.Value, GridEXTable)
    End Sub
    Private Sub cboHierarchicalGroupMode_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHierarchicalGroupMode.SelectedItemChanged
        If (Me.Table IsNot Nothing) Then
            Dim combo As UIComboBox = CType(sender, UIComboBox)
            ' Writes into the buffered table only; it reaches the live grid through the layout
            ' copied on OK.
            Me.Table.SelfReferencingSettings.HierarchicalGroupMode = CType(combo.SelectedItem.Value, HierarchicalGroupMode)
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancels leaving the current row while its group is incomplete, so the user stays on it until
    ''' it is fixed or removed.
    ''' </summary>
    Private Sub grdGroupList_CurrentCellChanging(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.CurrentCellChangingEventArgs) Handles grdGroupList.CurrentCellChanging
        If Not ValidateGroup(Me.SelectedGroup) Then
            e.Cancel = True
        End If
    End Sub
    Private Sub grdGroupList_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdGroupList.FormattingRow
        If e.Row.Cells.Count > 0 Then
            ' A group without a caption is shown as "New group"; the icon index below depends on
            ' the group's kind and whether it has a column yet.
            If e.Row.Cells("HeaderCaption").Text.Length = 0 Then
                e.Row.Cells("HeaderCaption").Text = "New group"
            End If

            Dim group As GridEXGroup = CType(e.Row.DataRow, GridEXGroup)
            If (group.CustomGroup IsNot Nothing) Then
                If group.CustomGroup.CustomGroupType = CustomGroupType.CompositeColumns Then
                    e.Row.Cells("HeaderCaption").ImageIndex = 7
                Else
                    e.Row.Cells("HeaderCaption").ImageIndex = 1
                End If
            Else
                If group.Column IsNot Nothing Then
                    e.Row.Cells("HeaderCaption").ImageIndex = 3
                Else
                    e.Row.Cells("HeaderCaption").ImageIndex = 4
                End If
            End If

        End If
    End Sub

    Private Sub grdGroupList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGroupList.SelectionChanged
        ' Row is below 0 when no row is current, which clears the editor.
        If Me.grdGroupList.Row >= 0 Then
            Me.SelectedGroup = CType(Me.grdGroupList.GetRow.DataRow, GridEXGroup)

        Else
            Me.SelectedGroup = Nothing
        End If

    End Sub

    Private Sub UiCommandManager1_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandManager1.CommandClick
        Select Case e.Command.Key
            Case "cmdNewCustomGroup"
                ' Each new-group and move command first validates the selected group, so an
                ' incomplete group cannot be left behind.
                If ValidateGroup(Me.SelectedGroup) Then
                    CreateFilterGroupControl(Nothing)
                End If
            Case "cmdNewSimpleGroup"
                If ValidateGroup(Me.SelectedGroup) Then
                    CreateColumnGroupControl(Nothing)
                End If
            Case "cmdCompositeColumnsGroup"
                If ValidateGroup(Me.SelectedGroup) Then
                    CreateCompositeColumnsGroupControl(Nothing)
                End If
            Case "cmdRemove"
                ' Deleting is allowed only for this call, removing the current row from the bound
                ' list, and then blocked again so rows cannot be deleted any other way.
                Me.grdGroupList.AllowDelete = InheritableBoolean.[True]
                Me.grdGroupList.Delete()
                Me.grdGroupList.AllowDelete = InheritableBoolean.[False]
            Case "cmdMoveUp"
                If ValidateGroup(Me.SelectedGroup) Then
                    MoveUp()
                End If
            Case "cmdMoveDown"
                If ValidateGroup(Me.SelectedGroup) Then
                    MoveDown()
                End If
            Case "cmdExpand"
                ' IsChecked already holds the new state of the checkbox command; only the buffered
                ' grid changes, and that change is copied on OK through the layout.
                If e.Command.IsChecked Then
                    bufferGrid.GroupMode = GroupMode.Expanded
                    e.Command.Text = "All Expanded"
                Else
                    bufferGrid.GroupMode = GroupMode.Collapsed
                    e.Command.Text = "All Collapsed"
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The editor is chosen by group kind: filter-condition custom groups, other custom groups
    ''' (composite columns), and groups without a custom group (column editor).
    ''' </summary>
    Private Sub OnSelectedGroupChanged(ByVal group As GridEXGroup)
        If group IsNot Nothing Then
            If group.CustomGroup IsNot Nothing Then
                If group.CustomGroup.CustomGroupType = CustomGroupType.FilterConditions Then
                    CreateFilterGroupControl(group)
                Else
                    CreateCompositeColumnsGroupControl(group)
                End If
            Else
                CreateColumnGroupControl(group)
            End If

        Else
            Me.ActiveGroupControl = Nothing
        End If
        EnableControls()
    End Sub


    Private Sub CreateColumnGroupControl(ByVal group As GridEXGroup)
        ' Nothing means a new empty group is created and appended to the list first.
        If (group Is Nothing) Then
            group = AddNewGroup()
        End If
        Dim control As New ColumnGroupControl(group, Me.Table)
        control.Dock = DockStyle.Fill
        Me.ActiveGroupControl = control
    End Sub

    Private Sub CreateFilterGroupControl(ByVal group As GridEXGroup)
        If (group Is Nothing) Then
            group = AddNewGroup()
        End If
        Dim control As New ConditionalGroupControl(group, Me.Table)
        control.Dock = DockStyle.Fill
        Me.ActiveGroupControl = control
    End Sub
    Private Sub CreateCompositeColumnsGroupControl(ByVal group As GridEXGroup)
        If (group Is Nothing) Then
            group = AddNewGroup()
        End If
        Dim control As New CompositeColumnsGroupcontrol(group, Me.Table)
        control.Dock = DockStyle.Fill
        Me.ActiveGroupControl = control
    End Sub

    ''' <summary>
    ''' The new group is appended to the list and made the current row; the caller then shows the
    ''' editor for the requested kind, which replaces any editor set while the current row moved.
    ''' </summary>
    Private Function AddNewGroup() As GridEXGroup
        Dim group As New GridEXGroup()
        Me.groupCollection.Add(group)
        Me.grdGroupList.Refetch()
        Me.grdGroupList.MoveLast()
        Return group
    End Function

#End Region

End Class
