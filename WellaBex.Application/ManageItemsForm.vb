' Lets the user browse a tree of item groups and the items of the selected group, edit both in
' memory, and save everything when OK is clicked. Groups are loaded once into _groups at Load;
' each group's items are loaded on first use through getItems and kept in _itemsCache, so the same
' collection is reused by selection, add, delete, check handling and the final save. Check marks
' on item rows are tracked by ID in selectedIds, so they survive when the user switches groups.
' Price-level columns are created at Load, filled row by row in gridItems_LoadingRow and written
' back to the item in gridItems_CellUpdated. A delete-authorization scope is opened at Load,
' passed to each group or item deletion, and disposed when the form closes.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars

''' <summary>
''' Form for managing items
''' </summary>
Partial Public Class ManageItemsForm

    ''' <summary>
    ''' Every group, loaded once in ManageItemsForm_Load. Adds, edits and removals change only this
    ''' collection until btnOK_Click saves it.
    ''' </summary>
    Private _groups As ItemGroups

    ''' <summary>
    ''' Item collections by group ID. Each group is queried once and the same instance is returned
    ''' afterwards, so pending adds and removes are kept across group switches and btnOK_Click saves
    ''' every collection in here.
    ''' </summary>
    Private _itemsCache As New Dictionary(Of Guid, Items)

    ''' <summary>
    ''' Gets the items for the given group.
    ''' </summary>
    ''' <param name="groupId">The group identifier</param>
    ''' <returns>The items of the given group</returns>
    Private Function getItems(groupId As Guid) As Items
        ' Loads on first request only. Guid.Empty, which CurrentGroupId returns when no group is
        ' selected, gets an empty collection instead of a query. That empty collection is also
        ' cached and so is saved along with the rest.
        If Not _itemsCache.ContainsKey(groupId) Then
            If groupId = Guid.Empty Then
                _itemsCache.Add(Guid.Empty, Items.CreateEmpty)
            Else
                _itemsCache.Add(groupId, Items.GetGroupItems(groupId))
            End If
        End If
        Return _itemsCache(groupId)
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Fill in the units of measure column for items
        Dim unitQtyParameters = Item.UnitQtyParameters
        ' Columns are looked up by key and may be absent from the grid layout, so each one is
        ' null-checked before it is configured.
        Dim modeColumn As GridEXColumn = gridItems.RootTable.Columns("UnitQtyModeID")
        If modeColumn IsNot Nothing Then
            ' A value list replaces the drop-down, so the cell shows the mode's display text for
            ' its stored key.
            modeColumn.HasValueList = True
            modeColumn.DropDown = Nothing
            For Each p In Item.ListAllUnitQtyModes
                modeColumn.ValueList.Add(p.Key, p.Value)
            Next
            modeColumn.Caption = unitQtyParameters.ComboLabel
        End If

        Dim qtyColumn As GridEXColumn = gridItems.RootTable.Columns("UnitQty")
        If qtyColumn IsNot Nothing Then
            ' The quantity column is shown only when unit quantities are enabled, and its caption
            ' comes from the same parameters.
            qtyColumn.Visible = unitQtyParameters.Enabled
            qtyColumn.Caption = unitQtyParameters.Label
        End If

    End Sub
    ''' <summary>
    ''' Read only in ManageItemsForm_Load, so a value set after the form has loaded does not change
    ''' the price-level combo's visibility.
    ''' </summary>
    Private _ShowPriceLevels As Boolean

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ShowPriceLevels As Boolean
        Get
            Return _ShowPriceLevels
        End Get
        Set(value As Boolean)
            _ShowPriceLevels = value
        End Set
    End Property

    ''' <summary>
    ''' The requested price level. The getter falls back to it only while the combo is empty or has
    ''' no selection. SetCurrentPriceLevel uses it to choose the combo entry.
    ''' </summary>
    Private _currentPriceLevelId As Guid

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property CurrentPriceLevelId As Guid
        Get
            Dim combo = DirectCast(cmbPriceLevels.Control, Janus.Windows.EditControls.UIComboBox)
            ' The combo's current selection takes precedence over the stored field.
            If combo.Items.Count > 0 AndAlso combo.SelectedIndex >= 0 Then
                Dim id = combo.Items(combo.SelectedIndex).Value
                ' A Nothing value becomes the default Guid, which is Guid.Empty, the same value
                ' the "(default)" entry holds.
                Return If(id Is Nothing, Nothing, DirectCast(id, Guid))
            End If
            Return _currentPriceLevelId
        End Get
        Set(value As Guid)
            _currentPriceLevelId = value
            ' Pushes the value into the combo at once. Before Load has filled the combo this does
            ' nothing, and ManageItemsForm_Load calls SetCurrentPriceLevel again after filling it.
            SetCurrentPriceLevel()
        End Set
    End Property

    ''' <summary>
    ''' Selects the combo entry whose value equals _currentPriceLevelId. The search starts at index
    ''' 1 because index 0 is the "(default)" entry, which is also the result when nothing matches.
    ''' Example: with entries "(default)", A and B and the field set to B's ID, index 2 is selected;
    ''' with an unknown ID, index 0 is selected.
    ''' </summary>
    Private Sub SetCurrentPriceLevel()
        Dim combo = DirectCast(cmbPriceLevels.Control, Janus.Windows.EditControls.UIComboBox)
        If combo.Items.Count > 0 Then
            Dim selectedIndex = 0
            For index = 1 To combo.Items.Count - 1
                Dim id = combo.Items(index).Value
                Dim priceLevelId = If(id Is Nothing, Nothing, DirectCast(id, Guid))
                If priceLevelId = _currentPriceLevelId Then
                    selectedIndex = index
                    Exit For
                End If
            Next
            combo.SelectedIndex = selectedIndex
        End If
    End Sub

    Private Sub ManageItemsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Add price levels
        If Item.SupportsPriceLevels Then
            ' Price levels are added only when items support them. Each level gets a grid column
            ' and a combo entry.
            Dim priceLevels = GlobalCache.Instance.GetNamedObjects(CommonData.ObjectTypeID.PriceLevelId)
            Dim combo = DirectCast(cmbPriceLevels.Control, Janus.Windows.EditControls.UIComboBox)
            combo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
            ' This must be the first entry, because SetCurrentPriceLevel treats index 0 as the
            ' fallback.
            combo.Items.Add("(default)", Guid.Empty)
            For Each p In priceLevels
                ' Adds one decimal column per level, shown as currency. extraPriceColumns maps the
                ' column to the level ID, which is how gridItems_LoadingRow and
                ' gridItems_CellUpdated know which price to read or write.
                Dim column As GridEXColumn = gridItems.RootTable.Columns.Add()
                column.BoundMode = ColumnBoundMode.Bound
                column.Caption = p.Name
                column.DataTypeCode = TypeCode.Decimal
                column.FormatString = "c"
                extraPriceColumns.Add(column, p.ID)
                combo.Items.Add(p.Name, p.ID)
            Next
            ' The price-level combo is shown only when ShowPriceLevels was set before Load.
            cbPriceLevel.Visible = ShowPriceLevels AndAlso combo.Items.Count > 0
            SetCurrentPriceLevel()
        End If

        _groups = ItemGroups.GetItemGroups
        gridGroups.DataSource = _groups
        ' Builds the group tree from the self-referencing data: rows whose parent value is
        ' Guid.Empty become top-level nodes.
        gridGroups.RootTable.SelfReferencingSettings.ParentRootMode = ParentRootMode.Value
        gridGroups.RootTable.SelfReferencingSettings.ParentRootValue = Guid.Empty

        ' Scope shared by the AuthorizeDelete calls in DeleteGroup and DeleteItem, and disposed in
        ' ManageItemsForm_FormClosed.
        changeScope = ConnectionManager.AuthorizeDeleteScope("ManageItems form")

        ' Selecting the first group raises gridGroups_SelectionChanged, which fills the items
        ' grid. Any exception from the selection is ignored.
        If _groups.Count > 0 Then
            Try
                gridGroups.SelectedItems.Add(0)
            Catch
            End Try
        End If
    End Sub

    Private Sub cbGroupsFilter_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbGroupsFilter.SizeChanged
        ' Keeps the group filter box width tied to the groups panel width.
        cmdGroupsFilterValue1.ControlWidth = uiGroupsPanelContainer.Width - 42
    End Sub

    Private Sub cbItemsFilter_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbItemsFilter.SizeChanged
        ' Same as above, for the items filter box and the items panel.
        cmdItemsFilterValue1.ControlWidth = uiItemsPanelContainer.Width - 42
    End Sub

    ''' <summary>
    ''' Creates a sibling of the selected group by copying its ParentGroupId. With nothing selected,
    ''' the parent is left as AddNew set it.
    ''' </summary>
    Private Sub AddGroup()
        Using newItemForm As New CreateSimpleItemForm
            newItemForm.Text = "Add Group"

            If newItemForm.ShowDialog(Me) = DialogResult.OK Then

                Dim group = _groups.AddNew()
                group.Group = newItemForm.txtName.Text
                If gridGroups.SelectedItems.Count > 0 Then
                    group.ParentGroupId = DirectCast(gridGroups.SelectedItems(0).GetRow().DataRow, ItemGroup).ParentGroupId
                End If


                ' Refetch shows the new row, then Find moves the selection to it.
                gridGroups.Refetch()
                gridGroups.Find(gridGroups.CurrentTable.Columns("ItemGroupId"), ConditionOperator.Equal, group.ItemGroupId, 0, 1)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Creates a child of the selected group by using the selected group's ItemGroupId as the new
    ''' parent.
    ''' </summary>
    Private Sub AddSubGroup()
        Using newItemForm As New CreateSimpleItemForm
            newItemForm.Text = "Add Sub Group"
            If newItemForm.ShowDialog(Me) = DialogResult.OK Then

                Dim group = _groups.AddNew()
                group.Group = newItemForm.txtName.Text
                If gridGroups.SelectedItems.Count > 0 Then
                    group.ParentGroupId = DirectCast(gridGroups.SelectedItems(0).GetRow().DataRow, ItemGroup).ItemGroupId
                End If


                gridGroups.Refetch()
                gridGroups.Find(gridGroups.CurrentTable.Columns("ItemGroupId"), ConditionOperator.Equal, group.ItemGroupId, 0, 1)
            End If

        End Using
    End Sub

    Private Sub EditGroup()
        ' Requires a selected row. The Edit command is enabled in gridGroups_SelectionChanged only
        ' when a real group is current.
        Dim group As ItemGroup = DirectCast(gridGroups.SelectedItems(0).GetRow().DataRow, ItemGroup)
        Using newItemForm As New CreateSimpleItemForm
            newItemForm.Text = "Edit Group"
            newItemForm.txtName.Text = group.Group
            ' The name is written back only on OK, so Cancel leaves the group unchanged.
            If newItemForm.ShowDialog(Me) = DialogResult.OK Then

                group.Group = newItemForm.txtName.Text
                gridGroups.Refetch()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Runs after the grid row has already been deleted in cmngGroups_CommandClick. It stops
    ''' without a message if any group still names this group as its parent, and it shows an error
    ''' if the group still has items. Only otherwise is the deletion authorized and the group
    ''' removed from _groups. Errors from Remove are ignored.
    ''' </summary>
    Private Sub DeleteGroup(group As ItemGroup)
        Dim deletedGroups As New List(Of ItemGroup)
        'Check all sub-groups of the deleted group
        For Each g In _groups
            If g.ParentGroupId = group.ItemGroupId Then
                Return
            End If
        Next
        Dim groupItems = getItems(group.ID)
        For Each item In groupItems
            If item.GroupId = group.ItemGroupId Then
                MessageBox.Show(Me, String.Format("Delete all Items belonging to group '{0}'. Item found: '{1}", group.Group, item.Name), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Next
        ' Deletion is authorized within the form's changeScope before the group leaves the
        ' collection.
        ConnectionManager.AuthorizeDelete(group.ID, changeScope)
        Try
            _groups.Remove(group)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Guid.Empty when no group is selected. getItems maps that value to an empty collection, and
    ''' gridGroups_SelectionChanged disables the group and item commands for it.
    ''' </summary>
    Private ReadOnly Property CurrentGroupId As Guid
        Get
            If gridGroups.SelectedItems.Count > 0 Then
                Return DirectCast(gridGroups.SelectedItems(0).GetRow().DataRow, ItemGroup).ItemGroupId
            End If
            Return Guid.Empty
        End Get
    End Property

    Private Sub AddItem()
        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
            Return
        End If
        Dim groupId = CurrentGroupId
        ' Items can be added only under a real group.
        If groupId <> Guid.Empty Then
            Using newItemForm As New NewItemForm()
                newItemForm.Text = "New Product or Service"

                If newItemForm.ShowDialog(Me) = DialogResult.OK Then
                    ' The item is added to the cached collection for the group, so btnOK_Click
                    ' saves it. GroupId is assigned after UpdateItem, so the current group wins
                    ' over anything UpdateItem sets.
                    Dim item = getItems(groupId).AddNew()

                    newItemForm.UpdateItem(item)
                    item.GroupId = groupId

                    gridItems.Refetch()
                    ' Refetch shows the new item, then Find selects it.
                    gridItems.Find(gridItems.CurrentTable.Columns("ItemId"), ConditionOperator.Equal, item.ItemId, 0, 1)

                    ' Checks again whether the group can be deleted; after this add the group has
                    ' an item, so Delete is normally disabled.
                    EnableGroupDelete(Nothing)
                End If

            End Using
        End If
    End Sub

    ''' <summary>
    ''' Nothing when the items grid has no current row. Otherwise the row's data is cast to Item.
    ''' </summary>
    Private ReadOnly Property CurrentItem As Item
        Get
            Dim row As GridEXRow = gridItems.CurrentRow
            If row Is Nothing Then
                Return Nothing
            End If
            Return DirectCast(row.DataRow, Item)
        End Get
    End Property

    Private Sub EditItem()
        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
            Return
        End If
        Dim item As Item = CurrentItem
        If item IsNot Nothing Then
            Using updateForm As New NewItemForm()
                updateForm.Text = "Edit Product or Service"
                ' ShowItem fills the dialog from the item, and UpdateItem writes it back only on
                ' OK, so Cancel leaves the item untouched.
                updateForm.ShowItem(item)
                If updateForm.ShowDialog(Me) = DialogResult.OK Then
                    updateForm.UpdateItem(item)

                    gridItems.Refetch()
                    gridItems.Find(gridItems.CurrentTable.Columns("ItemId"), ConditionOperator.Equal, item.ItemId, 0, 1)
                End If
            End Using
        End If
    End Sub

    Private Sub DeleteItem(item As Item)
        ' The item is removed from its own group's cached collection, found through item.GroupId
        ' rather than the current selection, and its deletion is then authorized in changeScope.
        getItems(item.GroupId).Remove(item)
        ConnectionManager.AuthorizeDelete(item.ID, changeScope)
    End Sub

    Private Sub cmngGroups_CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmngGroups.CommandClick
        Select Case e.Command.Key
            Case cmdGroupsFilter.Key
                'Groups filter clicked, toggle state
                cmdGroupsFilter.IsChecked = Not cmdGroupsFilter.IsChecked
                ' Both filter command instances are kept in the same checked state, and the filter
                ' bar's visibility follows them.
                cmdGroupsFilter1.IsChecked = cmdGroupsFilter.IsChecked
                cbGroupsFilter.Visible = cmdGroupsFilter.IsChecked
            Case cmdGroupsAdd.Key
                AddGroup()
            Case cmdGroupsAddSub.Key
                AddSubGroup()
            Case cmdGroupsEdit.Key
                EditGroup()
            Case cmdGroupsDelete.Key
                Dim row = gridGroups.CurrentRow
                If row IsNot Nothing Then
                    Dim group = DirectCast(row.DataRow, ItemGroup)
                    If group IsNot Nothing Then
                        ' A group with child rows, or that is still a parent in the collection,
                        ' is refused here. DeleteGroup additionally refuses such groups.
                        If row.Children > 0 OrElse _groups.Any(Function(g) g.ParentGroupId = group.ItemGroupId) Then
                            WellaBexApp.Show(Me, "Delete children first", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ElseIf WellaBexApp.Show(Me, "Delete group '" & group.Group & "'?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                            ' The grid row is deleted before DeleteGroup runs its own parent and
                            ' item checks.
                            row.Delete()
                            DeleteGroup(group)
                        End If
                    End If
                End If

        End Select
    End Sub

    Private Sub cmngGroups_CommandControlValueChanged(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmngGroups.CommandControlValueChanged
        If e.Command.Key = cmdGroupsFilterValue.Key Then
            ' Shows only groups whose name begins with the typed text.
            gridGroups.RootTable.ApplyFilter(New GridEXFilterCondition(gridGroups.RootTable.Columns("Group"), ConditionOperator.BeginsWith, e.Command.ControlValue))
        End If
    End Sub


    Private Sub gridGroups_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles gridGroups.RowDoubleClick
        ' Double-clicking a group row expands or collapses it.
        e.Row.Expanded = Not e.Row.Expanded
    End Sub

    ''' <summary>
    ''' Enables Delete for a group only when the user may manage products, the selected row has no
    ''' child rows, and the group has no items. Callers may pass the group's items or Nothing; with
    ''' Nothing, the items are fetched through getItems. Example: a selected group with 0 child rows
    ''' and an empty collection enables Delete, while a single item disables it.
    ''' </summary>
    Private Sub EnableGroupDelete(items As Items)

        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
            cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
            Return
        End If
        ' Requires a selected group row.
        Dim hasChildren As Boolean = gridGroups.SelectedItems(0).GetRow().Children > 0
        If hasChildren = False AndAlso items Is Nothing Then
            Dim gid = Me.CurrentGroupId
            If gid = Guid.Empty Then
                cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
                Return
            Else
                items = getItems(CurrentGroupId)
            End If
        End If
        ' OrElse skips items.Any() when there are child rows, so items can still be Nothing on
        ' that path.
        If hasChildren OrElse items.Any() Then
            cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Else
            cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.True
        End If
    End Sub

    Private Sub gridGroups_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles gridGroups.SelectionChanged
        'Update items based on group
        Dim groupId = CurrentGroupId
        Dim items = getItems(groupId)

        If Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) AndAlso
           groupId <> Guid.Empty Then
            cmdGroupsAddSub.Enabled = Janus.Windows.UI.InheritableBoolean.True
            cmdGroupsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.True
            EnableGroupDelete(items)
            cmdItemsAdd.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdGroupsAddSub.Enabled = Janus.Windows.UI.InheritableBoolean.False
            cmdGroupsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.False
            cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
            cmdItemsAdd.Enabled = Janus.Windows.UI.InheritableBoolean.False
            cmdItemsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End If
        ' Check marks must be copied out of the old rows before DataSource is replaced, or they
        ' are lost.
        UpdateCheckedRecords()
        gridItems.DataSource = items
        ' Clears check marks, then restores them from selectedIds for items of the newly selected
        ' group.
        gridItems.UnCheckAllRecords()
        ApplyItemsFilter()

        'Check the selected (check state) records in the Grid
        For Each id In selectedIds
            ' Find returns Nothing for IDs that belong to other groups, so those IDs are skipped
            ' here but stay in selectedIds.
            Dim item = items.Find(id)
            If item IsNot Nothing Then
                Dim row = gridItems.GetRow(item)
                If row IsNot Nothing Then
                    row.IsChecked = True
                End If
            End If
        Next

    End Sub

    Private Sub gridGroups_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridGroups.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim area = gridGroups.HitTest(e.X, e.Y)
            If area = GridArea.GroupByBox Then
                Dim col = gridGroups.ColumnFromPoint(e.X, e.Y)

            ElseIf area = GridArea.Data Then
                ' A right-click on a data row opens the group context menu.
                cmGroups.Show(gridGroups)
            End If
        End If
    End Sub

    Private Sub cmngItems_CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmngItems.CommandClick
        Select Case e.Command.Key
            Case cmdExport.Key
                DoExport()

            Case cmdItemsFilter.Key
                'Products & services filter clicked, toggle state
                cmdItemsFilter.IsChecked = Not cmdItemsFilter.IsChecked
                cmdItemsFilter1.IsChecked = cmdItemsFilter.IsChecked
                cbItemsFilter.Visible = cmdItemsFilter.IsChecked

            Case cmdItemsAdd.Key
                AddItem()

            Case cmdItemsEdit.Key
                EditItem()

            Case cmdItemsDelete.Key
                If Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
                    ' The deletion targets the checked items of the current group, not the
                    ' highlighted row. Example: with 1234 checked items, the prompt reads "Delete
                    ' 1,234 items?".
                    Dim itemsToDelete = CheckedItems().ToArray
                    If itemsToDelete.Length = 0 Then
                        itemsToDelete = Nothing
                    ElseIf itemsToDelete.Length = 1 Then
                        If WellaBexApp.Show(Me, "Delete '" & itemsToDelete(0).Name & "'?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then
                            itemsToDelete = Nothing
                        End If
                    Else
                        If WellaBexApp.Show(Me, String.Format("Delete {0:#,##0} items?", itemsToDelete.Length), Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then
                            itemsToDelete = Nothing
                        End If
                    End If
                    If itemsToDelete IsNot Nothing Then
                        For Each item In itemsToDelete
                            DeleteItem(item)
                        Next
                    End If
                End If
                ' Delete states are refreshed after deleting, or after the prompt was cancelled.
                EnableDeleteButton()
                EnableGroupDelete(Nothing)
        End Select
    End Sub

    Private Sub cmngItems_CommandControlValueChanged(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmngItems.CommandControlValueChanged
        If e.Command.Key = cmdItemsFilterValue.Key Then
            ApplyItemsFilter()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing without a current group row. The filter is built as GroupId equal to the
    ''' current group, chained with AND to the text match on Name, Description or Number, then
    ''' chained with OR to rows whose Selector is True.
    ''' </summary>
    Private Sub ApplyItemsFilter()
        If gridGroups.CurrentRow Is Nothing OrElse gridGroups.CurrentRow.DataRow Is Nothing Then
            Return
        End If
        Dim filter=New GridEXFilterCondition(gridItems.RootTable.Columns("Name"),ConditionOperator.BeginsWith,cmdItemsFilterValue1.ControlValue)
        filter.AddCondition(LogicalOperator.Or,New GridEXFilterCondition(gridItems.RootTable.Columns("Description"),ConditionOperator.BeginsWith,cmdItemsFilterValue1.ControlValue))
        filter.AddCondition(LogicalOperator.Or,New GridEXFilterCondition(gridItems.RootTable.Columns("Number"),ConditionOperator.BeginsWith,cmdItemsFilterValue1.ControlValue))

        Dim groupFilter = New GridEXFilterCondition(gridItems.RootTable.Columns("GroupId"),ConditionOperator.Equal, DirectCast(gridGroups.CurrentRow.DataRow, ItemGroup).ItemGroupId)
        groupFilter.AddCondition(LogicalOperator.And,filter)
        groupFilter.AddCondition(LogicalOperator.Or,New GridEXFilterCondition(gridItems.RootTable.Columns("Selector"),ConditionOperator.Equal,True))
        gridItems.RootTable.ApplyFilter(groupFilter)
    End Sub

    Private Sub gridItems_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles gridItems.SelectionChanged
        EnableDeleteButton()

        If CurrentItem IsNot Nothing Then
            cmdItemsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdItemsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End If
    End Sub

    Private Sub gridItems_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles gridItems.DoubleClick
        ' Only a double-click on a cell or data area opens the editor; double-clicks on headers
        ' and other areas are ignored.
        Select Case gridItems.HitTest()
            Case GridArea.Cell, GridArea.Data, GridArea.LinkArea
                EditItem()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
            Return
        End If
        ' The filter is cleared before saving, and the groups are saved before the item
        ' collections.
        gridItems.RootTable.FilterCondition = Nothing
        ' The lock keeps one connection open for the group save and for each cached item
        ' collection's save.
        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
            _groups.SaveObject()
            For Each itm In _itemsCache.Values
                itm.SaveObject()
            Next
        End Using
    End Sub

    Private Sub ManageItemsForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The window size is stored each time the form closes.
        My.Settings.ManageProductsSize = Me.Size
        My.Settings.Save()
    End Sub

    Private Sub uiButtonsPanelContainer_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles uiButtonsPanelContainer.Resize
        ' Limits the container's height to the panel's maximum height.
        If uiButtonsPanelContainer.Height > uiButtonsPanel.MaximumSize.Height Then
            uiButtonsPanelContainer.Height = uiButtonsPanel.MaximumSize.Height
        End If
    End Sub

    Private Sub uiManagePanel_RightToLeftChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uiManagePanel.RightToLeftChanged
    End Sub

    Private Sub uiManagePanel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles uiManagePanel.Resize
        ' Makes the manage panel at least fill the height left above the buttons. This handler
        ' only grows it, never shrinks it.
        Dim newHeight As Integer = uiMainPanel.Height - uiButtonsPanelContainer.Height - UiPanelManager1.PanelPadding.All
        If uiManagePanel.Height < newHeight Then
            uiManagePanel.Height = newHeight
        End If
    End Sub

    Private changeScope As IDisposable

    Private Sub ManageItemsForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If changeScope IsNot Nothing Then
            changeScope.Dispose()
        End If
    End Sub

    Private Sub cmdItemsFilterValue_ControlValueChanged(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmdItemsFilterValue.ControlValueChanged

    End Sub

    ''' <summary>
    ''' Maps each price-level column created in ManageItemsForm_Load to its price-level ID.
    ''' </summary>
    Private extraPriceColumns As New Dictionary(Of GridEXColumn, Guid)

    Private Sub gridItems_CellUpdated(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles gridItems.CellUpdated
        If extraPriceColumns.ContainsKey(e.Column) Then
            'A PriceLevel-column
            Dim row = gridItems.CurrentRow
            Dim val As Object = row.Cells(e.Column).Value
            Dim item = DirectCast(row.DataRow, Item)
            ' A value that is not Decimal, such as a cleared cell, is stored as a price of 0.
            Dim price As Decimal = If(TypeOf val Is Decimal, DirectCast(val, Decimal), 0D)
            item.SetPrice(extraPriceColumns(e.Column), price)
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' MyBase.OnLoad raises Load, so ManageItemsForm_Load runs first. After that, users without
        ' the product permission have the edit commands hidden and grid editing turned off.
        MyBase.OnLoad(e)
        'Only allow add/change items if correct priviledges
        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) Then
            cmdGroupsAdd.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdGroupsAddSub.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdGroupsDelete.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdGroupsEdit.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdItemsAdd.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdItemsDelete.Visible = Janus.Windows.UI.InheritableBoolean.False
            cmdItemsEdit.Visible = Janus.Windows.UI.InheritableBoolean.False
            gridItems.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            gridItems.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
        End If

    End Sub

    ''' <summary>
    ''' Price-level cells are filled as each row loads, using the item's price for that level.
    ''' </summary>
    Private Sub gridItems_LoadingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs) Handles gridItems.LoadingRow

        'Add price levels on the fly
        If extraPriceColumns.Any Then
            Dim item = DirectCast(e.Row.DataRow, Item)
            For Each kv In extraPriceColumns
                e.Row.Cells(kv.Key).Value = item.GetPrice(kv.Value)
            Next
        End If
    End Sub

    ''' <summary>
    ''' IDs of checked items from any group visited. It keeps check marks across group switches, and
    ''' CheckedItems reads it to find the items to delete.
    ''' </summary>
    Private selectedIds As New System.Collections.Generic.HashSet(Of Guid)

    ''' <summary>
    ''' Copies the items grid's check marks into selectedIds: checked rows are added and unchecked
    ''' rows are removed. It does nothing before the grid has a data source.
    ''' </summary>
    Private Sub UpdateCheckedRecords()
        'Check if grid is loaded
        If gridItems.DataSource IsNot Nothing Then
            For Each row In gridItems.GetRows
                Dim item = TryCast(row.DataRow, Item)
                If item IsNot Nothing Then
                    Dim id = item.ID
                    If row.IsChecked Then
                        selectedIds.Add(id)
                    Else
                        selectedIds.Remove(id)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Yields only the checked IDs that are found in the current group's collection, so items
    ''' checked in other groups are neither deleted nor counted.
    ''' </summary>
    Public Iterator Function CheckedItems() As System.Collections.Generic.IEnumerable(Of Item)
        For Each id In selectedIds
            Dim item = getItems(CurrentGroupId).Find(id)
            If item IsNot Nothing Then
                Yield item
            End If
        Next
    End Function

    Private Sub gridItems_RowCheckStateChanged(ByVal sender As Object, ByVal e As RowCheckStateChangeEventArgs) Handles gridItems.RowCheckStateChanged
        'Only actions
        Select Case e.ChangeType
            ' Only direct check-state changes update selectedIds, and items whose ID is Guid.Empty
            ' are skipped. The Delete button is refreshed for every change type.
            Case Janus.Windows.GridEX.CheckStateChangeType.CheckState
                Dim item = TryCast(e.Row.DataRow, Item)
                If item IsNot Nothing Then
                    Dim id = item.ID
                    If id <> Guid.Empty Then
                        Select Case e.CheckState
                            Case RowCheckState.Checked
                                selectedIds.Add(id)
                            Case RowCheckState.Unchecked
                                selectedIds.Remove(id)
                        End Select
                    End If
                End If
        End Select
        EnableDeleteButton()
    End Sub

    Private Sub EnableDeleteButton()
        ' Delete is enabled only when the user may manage products and at least one checked item
        ' belongs to the current group.
        If Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS) AndAlso
        CheckedItems.Any Then
            cmdItemsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdItemsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End If
    End Sub

    Private Sub DoExport()

        ' Exports the items grid with every row. The sheet is named after the selected group, or
        ' "products" when the name is blank.
        If gridGroups.SelectedItems.Count < 1 Then Return

        Dim exportModule = New DataExportModule With {.MaxRows = -1, .ExportAllRows = True}
        Dim txt = ""
        Dim row = gridGroups.SelectedItems(0).GetRow
        Dim group = TryCast(row.DataRow, ItemGroup)
        If group IsNot Nothing Then
            txt = group.Group
        End If
        If Not String.IsNullOrWhiteSpace(txt) Then
            exportModule.TableName = txt
        Else
            exportModule.TableName = "products"
        End If
        Using exportTable = exportModule.GetXlsExportTable(New JanusGridAdapter(Me.gridItems))
            ' The export runs only when the table is not Nothing and has at least one row.
            If Not IsNothing(exportTable) AndAlso exportTable.Rows.Count > 0 Then

                ActionHelper.ExportToXls(exportTable, Me.ParentForm)
            End If
        End Using
    End Sub

    Private Sub btnCancel_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.LocationChanged
    End Sub
End Class
