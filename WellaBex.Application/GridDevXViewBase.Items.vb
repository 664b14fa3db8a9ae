' Binds a DevExpress grid to LINQ data sources and exposes its focused and selected rows as the
' current item, selection, id and print or delete targets. ApplyDataSource chooses between an
' instant-feedback source and a server-mode query, and the refetch and delete paths both end by
' calling it again. Fast mode takes the grid's sort order out into lastSortKeys, and
' GetExtendedConditions reports that saved order while the grid shows none. The current item is
' resolved through LinqItem from the focused row, or from the first selected row when no data row
' has focus. Menu commands from the command manager and the header menu go through one dispatcher,
' with permission checks before delete, edit and group edit.
Imports WellaBex.BusinessLayer
Imports WellaBex.Wcf.Interface
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Services
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Imports System.ComponentModel
Imports GCF
Imports GCF.LogService
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid

Partial Public Class GridDevXViewBase
    Inherits ContentViewControl

    ''' <summary>
    ''' The access cache for this object type is rebuilt before any source is bound or refreshed, so
    ''' the new rows are read under current permissions.
    ''' </summary>
    Protected Sub ApplyDataSource(Optional ByVal assumeFast As Boolean = False)

        ConnectionManager.RebuildAccessCache(ObjectTypeID, True)

        If Not WellaBexApp.AvoidAsynchronousCalls Then
            ' use instant feedback datasource - interrupt current data load

            If GridEX.DataSource IsNot LinqInstantFeedbackSource1 Then
                GridEX.DataSource = LinqInstantFeedbackSource1
            ElseIf _queryWrapper IsNot Nothing Then
                ' The ids of the current selection are saved into toSelect before the refresh
                ' throws away the loaded rows; selected objects that do not implement IHasId are
                ' left out.
                toSelect.Clear()
                For Each x In SelectedItems
                    Dim hasId = TryCast(x, IHasId)
                    If hasId IsNot Nothing Then toSelect.Add(hasId.Id)
                Next

                ' The running command is cancelled first, so a load still in progress does not go
                ' on filling the source while the query is refreshed.
                _queryWrapper.CommandHost.CancelCurrentCommand()

                _queryWrapper.Refresh()
                ' The cached row count is set back to zero to match the empty source until the new
                ' load arrives.
                gridViewRowCount = 0
                LinqInstantFeedbackSource1.Refresh()
            End If

        Else
            ' Server Mode using LinqQuery and DevExpress dialect

            LinqServerModeSource1.QueryableSource = GetFilteredQuery()
            GridEX.DataSource = LinqServerModeSource1
        End If
    End Sub

    ''' <summary>
    ''' Does nothing without a data provider. Otherwise it rebuilds the cached filter, turns fast
    ''' mode on, raises the provider change, and then has the main form redraw the folder view and
    ''' the detail controls.
    ''' </summary>
    Public Overrides Sub ApplyCustomFilter()
        If DataProvider Is Nothing Then Return

        RecacheFilter()
        FastMode = True

        OnDataProviderChanged()

        WellaBexApp.MainForm.ShowCurrentFolderView(False, True)
        WellaBexApp.MainForm.UpdateDetailControls()

    End Sub

    ''' <summary>
    ''' Puts back the sort order that GrabSortKeys saved and then drops it, so each saved order is
    ''' restored at most once.
    ''' </summary>
    Private Sub RestoreSortKeys()
        If lastSortKeys Is Nothing Then Return
        Me.GridView.SortInfo.ClearAndAddRange(lastSortKeys)
        lastSortKeys = Nothing
    End Sub

    ''' <summary>
    ''' If an order is already saved and the grid has no sort, it returns early so the saved order
    ''' is not replaced with an empty one. Otherwise it saves the current order and clears the
    ''' grid's sorting.
    ''' </summary>
    Private Sub GrabSortKeys()
        If lastSortKeys IsNot Nothing AndAlso GridView.SortedColumns.Count <= 0 Then Return

        lastSortKeys = GetSortKey()
        Me.GridView.ClearSorting()
    End Sub

    ''' <summary>
    ''' Turning fast mode on removes the sort from the grid. Turning it off restores the saved order
    ''' only when the grid has no sort of its own, so a sort the user chose in the meantime stays.
    ''' </summary>
    Protected Overrides Sub OnFastModeChanged()
        MyBase.OnFastModeChanged()
        If FastMode Then
            GrabSortKeys()
        ElseIf GridView.SortInfo.Count = 0 Then
            RestoreSortKeys()
        End If
    End Sub

    Private Function GetSortKey() As GridColumnSortInfo()

        Return Me.GridView.SortInfo.OfType(Of GridColumnSortInfo).ToArray
    End Function

    ''' <summary>
    ''' While fast mode holds a saved order, that order is reported because the grid itself is
    ''' unsorted. For example, a saved order of Name descending yields ColumnKey "Name" with
    ''' SortedAscending False.
    ''' </summary>
    Public Overrides Function GetExtendedConditions() As WellaBex.BusinessLayer.ExtendedConditions
        Dim extCriteria = If(FastMode AndAlso lastSortKeys IsNot Nothing, lastSortKeys, GetSortKey())

        If extCriteria IsNot Nothing Then
            Dim opt = New ExtendedConditions
            ' Ascending and unsorted both map to SortedAscending = True.
            opt.SortedColumns = extCriteria.Select(Function(gc) New WellaBex.BusinessLayer.SortedColumn With {
                                                       .ColumnKey = gc.Column.FieldName,
                                                  .SortedAscending = gc.SortOrder <> DevExpress.Data.ColumnSortOrder.Descending}).ToArray
            Return opt
        End If

        Return MyBase.GetExtendedConditions()
    End Function


    Public Overrides Sub UpdateBindings()
        GridEX.Refresh()
    End Sub

    ''' <summary>
    ''' When nothing is selected, or the only selected row is the focused one, the whole view
    ''' reloads. Otherwise only the selected rows are redrawn, one by one. The result is always
    ''' False.
    ''' </summary>
    Public Overrides Function UpdateChanges() As Boolean
        Dim idx = Me.GridView.GetSelectedRows
        If idx.Length = 0 OrElse (idx.Length = 1 AndAlso idx(0) = Me.GridView.FocusedRowHandle) Then
            Me.GridView.RefreshData()
        Else
            For Each selectedRow In idx
                Me.GridView.RefreshRow(selectedRow)

            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Offers a single grid layout named "Default".
    ''' </summary>
    Public Overrides Function GetDefinedViews() As FolderView()
        Dim views(0) As FolderView
        Dim defView = New FolderView("Default", ContentViewType.GridView, "")
        views(0) = defView


        Return views
    End Function

    Public Overrides ReadOnly Property ItemCount As Integer
        Get
            Return Me.GridView.RowCount
        End Get
    End Property

    ''' <summary>
    ''' Printing is offered only while the grid has at least one row.
    ''' </summary>
    Public Overrides ReadOnly Property Printable As Boolean
        Get
            Return GridView.RowCount > 0
        End Get
    End Property

    Public Overrides Sub PrintPreview(ownerForm As System.Windows.Forms.Form)
        Dim formPreview As PrintPreview
        formPreview = New PrintPreview
        formPreview.Show(Me.printDocument, ownerForm)
    End Sub

    ''' <summary>
    ''' A failed print is shown to the user through the app's exception display and is not passed on
    ''' to the caller.
    ''' </summary>
    Public Overrides Sub Print()

        Try
            Me.printDocument.Print()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    Private Sub GridEX_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX.KeyDown
        ' Only Ctrl+A with no Alt and no Shift reacts. It always selects all rows and never clears
        ' the selection.
        If e.Control AndAlso Not e.Alt AndAlso Not e.Shift AndAlso e.KeyCode = Keys.A Then
            ToggleSelectAll(True)
        End If
    End Sub

    ''' <summary>
    ''' True selects all rows and False clears the selection. Nothing toggles: if 3 of 10 rows are
    ''' selected it selects all, and if all 10 are selected it clears them.
    ''' </summary>
    Private Sub ToggleSelectAll(selectAll As Boolean?)
        Dim bulkSelecting = If(selectAll, Me.GridView.SelectedRowsCount < Me.GridView.RowCount)
        If bulkSelecting Then
            GridView.SelectAll()
        Else
            Me.GridView.ClearSelection()
        End If
    End Sub

    Private Sub GridView_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GridView.MouseDown

        ' A click that lands on a column header and not on a data row toggles select-all.
        Dim hi As GridHitInfo = GridView.CalcHitInfo(e.X, e.Y)
        If hi.HitTest = GridHitTest.Column AndAlso hi.RowHandle < 0 Then
            ToggleSelectAll(Nothing)
        End If
    End Sub

    Private Sub GridEX_SelectionChanged(sender As Object, e As System.EventArgs) Handles GridView.SelectionChanged
        Dim br = inRowLoaded
    End Sub

    ''' <summary>
    ''' A timer call does work only when the current item has changed, while a direct call always
    ''' does. While isSelecting is set, the subscription switch and the event are skipped, but
    ''' lastCurrentItem is still updated. Returns True when the call was handled.
    ''' </summary>
    Private Function RaiseCurrentItemChanged(ByVal fromTimer As Boolean) As Boolean
        Me.GridView.CheckLoaded()

        Dim currItem = CurrentItem

        If Not fromTimer OrElse currItem IsNot lastCurrentItem Then
            If Not isSelecting Then
                ' Extended-field update subscriptions follow the current item: the old item
                ' unsubscribes before the new one subscribes.
                If lastCurrentItem IsNot Nothing AndAlso TypeOf lastCurrentItem Is IHasExtendedFields Then
                    CType(lastCurrentItem, IHasExtendedFields).UnsubscribeFromUpdates()
                End If
                If currItem IsNot Nothing AndAlso TypeOf currItem Is IHasExtendedFields Then
                    CType(currItem, IHasExtendedFields).SubscribeToUpdates()
                End If
                ' No event is raised when the item was Nothing and is still Nothing.
                If currItem IsNot Nothing OrElse lastCurrentItem IsNot Nothing Then
                    OnCurrentItemChanged(EventArgs.Empty)
                    ' _gotoFirst is a one-time request: it is cleared first, then focus moves to
                    ' the first row if the grid has any rows.
                    If _gotoFirst Then
                        _gotoFirst = False
                        If GridView.RowCount > 0 Then
                            GridView.MoveFirst()
                        End If
                    End If
                End If
            End If
            lastCurrentItem = currItem
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub SaveSelected()
    End Sub

    ''' <summary>
    ''' An exception from GetRow is treated as no row. Only rows that implement IHasId fill li; any
    ''' other handle gives a LinqItem that holds just the handle.
    ''' </summary>
    Friend Function GetLinqItemByRowHandle(grid As GridView, handle As Integer) As LinqItem


        Dim row As Object
        Try
            row = grid.GetRow(handle)
        Catch
            row = Nothing
        End Try

        If row IsNot Nothing AndAlso TypeOf row Is IHasId Then
            Return New LinqItem With {
               .li = row,
               .RowHandle = handle
            }
        End If

        Return New LinqItem With {
            .RowHandle = handle
        }

    End Function

    Private Function GetLinqItemByRowHandle(handle As Integer) As LinqItem
        Return GetLinqItemByRowHandle(GridView, handle)
    End Function

    Protected ReadOnly Property CurrentLinqItem As LinqItem
        Get
            Dim row As Object = Nothing

            ' A negative focused handle means no data row has focus. In that case the first
            ' selected row is used, unless the selection itself contains that same negative
            ' handle.
            Dim handle = Me.GridView.FocusedRowHandle
            If handle < 0 Then
                Dim selected = Me.GridView.GetSelectedRows
                If Enumerable.Count(selected) > 0 AndAlso Not selected.Contains(handle) Then
                    handle = selected(0)
                End If
            End If

            Return GetLinqItemByRowHandle(handle)
        End Get
    End Property

    <Browsable(True)>
    Public Overrides ReadOnly Property CurrentItem As Object
        Get

            ' Without a live connection no item is resolved and Nothing is returned.
            If Not ConnectionManager.IsConnection(False) Then Return Nothing

            Return CurrentLinqItem.ResolveObject()
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedItems As Object()
        Get
            ' Selection is gathered with a one-second limit. A Nothing result becomes an empty
            ' array, so callers can read Length without checking for Nothing.
            Dim items = GetSelectedObjects(False, TimeSpan.FromSeconds(1))
            If items Is Nothing Then Return New Object() {}
            Return items
        End Get
    End Property

    Public Overrides Property CurrentPosition As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Rows that implement IHasId give their Id directly. Any other row is asked through a
    ''' late-bound call to its GetId method.
    ''' </summary>
    Private Shared Function GetId(row As Object) As Object
        If row Is Nothing Then Return Nothing
        If TypeOf row Is IHasId Then Return CType(row, IHasId).Id
        Return CallByName(row, "GetId", CallType.Method)
    End Function

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property CurrentId As Object
        Get
            Return GetId(CurrentItem)
        End Get
        Set(value As Object)
            ' Focus moves to the row whose "ID" column equals the value. Any exception is
            ' swallowed and the focus stays where it was.
            Try
                Me.GridView.FocusedRowHandle = Me.GridView.LocateByValue("ID", value)

            Catch ex As Exception
                ' Ignore for the time being
            Finally

            End Try
        End Set
    End Property

    Protected Overridable Function OkToDelete(ByVal obj As Object) As Boolean
        Return BusinessLayer.Settings.OkToDelete(obj)
    End Function

    ''' <summary>
    ''' Module delete permission is checked first. After that, each selected object must pass
    ''' OkToDelete and, if it implements IManageableObject, CanBeDeletedNow. The first failure is
    ''' returned.
    ''' </summary>
    Public NotOverridable Overrides Function CanDelete(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason

        If Not WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Delete) Then
            Return ManageDataFailureReason.AccessDenied
        End If

        Try

            Dim objects = GetSelectedObjects(True)

            If objects IsNot Nothing AndAlso objects.Length > 0 Then
                Dim limitTime As Date
                ' The time budget is 30 seconds for LoadInSync and one second for every other
                ' mode.
                If mode = CheckObjectStateMode.LoadInSync Then
                    limitTime = Date.Now.AddSeconds(30)
                Else
                    limitTime = Date.Now.AddSeconds(1)
                End If
                Dim idx As Integer = 0
                For Each obj As Object In objects
                    If obj IsNot Nothing Then
                        If Not OkToDelete(obj) Then Return ManageDataFailureReason.AccessDenied
                        If TypeOf obj Is IManageableObject Then
                            Dim res = CType(obj, IManageableObject).CanBeDeletedNow(mode)
                            If Not res.OK Then Return res
                        End If
                        ' When the budget runs out in LoadInSync, the user sees the progress, for
                        ' example "500 out of 2,000 (25%)". OK adds one more minute and Cancel
                        ' gives TooManySelected. In any other mode Success is returned and the
                        ' rest of the objects go unchecked.
                        If Date.Now > limitTime Then
                            Select Case mode
                                Case CheckObjectStateMode.LoadInSync
                                    If (WellaBexApp.Show(Me,
                                                           String.Format("Operation takes too long, only {0:#,##0} out of {1:#,##0} ({2:0}%) have been processed. Do you want to continue?", idx, objects.Length, idx * 100 / (objects.Length)),
                                                           WellaBexApp.MessageCaption,
                                                           MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK) Then

                                        limitTime = Date.Now.AddMinutes(1)
                                    Else
                                        Return ManageDataFailureReason.TooManySelected
                                    End If
                                Case Else
                                    Return ManageDataFailureReason.Success
                            End Select


                        End If
                    End If
                    ' idx counts every entry, Nothing entries included, so the percentage reflects
                    ' position in the array.
                    idx += 1
                Next obj
                Return ManageDataFailureReason.Success
            End If

            ' A Nothing or empty selection gives NoneSelected. Exceptions raised during the checks
            ' are turned into a failure reason instead of being thrown.
            Return ManageDataFailureReason.NoneSelected
        Catch ex As Exception
            Return ManageDataFailureReason.CreateByException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Needs edit permission on the module. It allows 1 to 100 selected objects: 101 gives
    ''' TooManySelected and 0 gives NoneSelected.
    ''' </summary>
    Public Overrides Function CanEdit(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
        If Not WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Edit) Then
            Return ManageDataFailureReason.AccessDenied
        End If

        Dim tests = GetSelectedObjects(True)
        If tests.Count > 100 Then Return ManageDataFailureReason.TooManySelected
        If tests.Count = 0 Then Return ManageDataFailureReason.NoneSelected
        Return ManageDataFailureReason.Success
    End Function

    ''' <summary>
    ''' Without delete permission it returns silently. The confirmation text depends on how many
    ''' items are selected, and answering anything but Yes cancels the delete.
    ''' </summary>
    Public Overrides Sub Delete()
        If Not WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Delete) Then
            Return
        End If

        Dim toDelete = SelectedItems
        If toDelete.Length = 0 Then Return

        Dim msg As String
        If toDelete.Length > 1 Then
            msg = WellaBexApp.DeleteCollectionQuestion
        Else
            msg = WellaBexApp.DeleteQuestion
        End If
        If WellaBexApp.Show(Me.ParentForm, msg, WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return

        ' Typed as object since can be BO or Transfer; choose objects that support ID property, which is most of them
        Dim idTestObject As Object
        Dim id As Guid
        Dim businessObject As Csla.Core.BusinessBase
        For Each idTestObject In toDelete
            If idTestObject IsNot Nothing Then
                ' Items with an id are passed to AuthorizeDelete together with the confirmation
                ' text.
                If TypeOf idTestObject Is IHasId Then
                    id = CType(idTestObject, IHasId).Id
                    ConnectionManager.AuthorizeDelete(id, msg)
                End If

                ' IClaritySaveable takes precedence. Otherwise a CSLA business object is deleted
                ' only when IsSavable is true, and any other item gets no delete call.
                If TypeOf idTestObject Is IClaritySaveable Then
                    CType(idTestObject, IClaritySaveable).DeleteObject()
                ElseIf TypeOf idTestObject Is Csla.Core.BusinessBase Then
                    businessObject = CType(idTestObject, Csla.Core.BusinessBase)
                    If businessObject.IsSavable Then businessObject.Delete()

                End If
            End If
        Next

        ' The deleted items are refetched, which invalidates their sub-collections and reloads the
        ' data source.
        RefetchBatch(toDelete)
    End Sub

    Public Overrides ReadOnly Property ControlCommandManager As Janus.Windows.UI.CommandBars.UICommandManager
        Get
            Return Me.commandManager
        End Get
    End Property

    Protected Overridable Sub ViewContacts()
        ' The flags depend on the object type: the third argument is True only for leads, and the
        ' fourth is False only for tasks.
        ExecuteViewContacts(GetGridAdapter(), True, ObjectTypeID = ObjectTypeID.LeadID, ObjectTypeID <> ObjectTypeID.TaskID)
    End Sub

    Private Shared Sub LoadWithList(folder As ApplicationFolder, ids As HashSet(Of Guid))

    End Sub

    Protected Overridable Sub ViewAccounts()
        ' The third argument is True only when the object type is lead.
        ExecuteViewAccounts(GetGridAdapter(), True, ObjectTypeID = ObjectTypeID.LeadID)
    End Sub

    ''' <summary>
    ''' Keys that match none of these cases fall through to the header-menu handler, so both menus
    ''' share this one entry point.
    ''' </summary>
    Private Sub commandManager_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case cmdViewContacts.Key
                ViewContacts()
            Case cmdViewAccounts.Key
                ViewAccounts()
            Case cmdShowFields.Key
                ShowFieldsDialog()
            Case cmdSort.Key
                ShowSortDialog()
            Case cmdGroupBy.Key
                ShowGroupByDialog()
            Case cmdFormatView.Key
                ShowFormatViewDialog()
            Case cmdAutomaticFormatting.Key
                ShowFormatConditionsDialog()
            Case cmdShowDetailFields.Key
                ShowDetailFields()
            Case cmdViewSelected.Key
                ViewSelected()
            Case cmdResetView.Key
                If WellaBexApp.Show(My.Resources.ViewResources.ResetViewColumns, Me.FolderView.LayoutName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

                    ' The order matters: columns are cleared before DoFixColumns runs, and
                    ' LayoutSave comes last so it saves the result.
                    Me.GridView.Columns.Clear()

                    DoFixColumns()

                    LayoutSave()
                End If
            Case Else

                cmHeader_CommandClick(sender, e)
        End Select
    End Sub

    ''' <summary>
    ''' The ids of the selection are turned into a list criterion on the current folder, which then
    ''' reloads with it. An object without an id adds Guid.Empty, and the HashSet drops duplicate
    ''' ids.
    ''' </summary>
    Public Sub ViewSelected()

        Dim selected = GetSelectedObjects(False)
        If selected IsNot Nothing AndAlso Enumerable.Count(selected) > 0 Then
            Dim ids = New HashSet(Of Guid)()

            Dim obj As Object

            For Each obj In selected
                ids.Add(If(GetId(obj), Guid.Empty))
            Next

            If WellaBexApp.MainForm.CurrentFolder.DataProvider IsNot Nothing Then
                Dim crit = WellaBexApp.MainForm.CurrentFolder.ListCritCreateAndApply(ids)
                WellaBexApp.MainForm.LoadCurrentFolder(crit)
            End If

        End If
    End Sub

    Public Sub ShowFilterDialog()

    End Sub

    Public Sub ShowSortDialog()

    End Sub

    Public Sub ShowFieldsDialog()

    End Sub

    Public Sub ShowFormatViewDialog()

    End Sub

    Public Sub ShowFormatConditionsDialog()
        ' The dialog is disposed when it closes because of the Using block.
        Using m = New frmFormatConditionsDev
            m.ShowDialog(GridView, Me.ParentForm)
        End Using
    End Sub

    Public Sub ShowGroupByDialog()

    End Sub

    Private Sub ShowRowMenu()
        cmRow.Show(Me.GridEX)
    End Sub

    Private Sub cmHeader_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs)
        Try
            ' The align commands have matching cases with no body, so they are caught here and do
            ' nothing.
            Select Case e.Command.Key
                Case cmdSortAscending.Key
                    OnSortAscendingCommand()
                Case cmdSortDescending.Key
                    OnSortDescendingCommand()
                Case cmdGroupByThisField.Key
                    OnGroupByThisFieldCommand()
                Case cmdGroupByBox.Key
                    OnGroupByBoxCommand()
                Case cmdRemoveThisColumn.Key
                    OnRemoveThisColumnCommand()
                Case cmdFieldChooser.Key
                    OnFieldChooserCommand()
                Case cmdFilter.Key
                    OnFilterCommand()
                Case cmdBestFit.Key
                    mContextMenuColumn.BestFit()
                Case cmdAlignLeft.Key
                Case cmdAlignRight.Key
                Case cmdAlignCenter.Key
                Case cmdSelect.Key
                    SelectAll()
                Case cmdUnselect.Key
                    UnselectAll()
                Case cmdGroupEdit.Key
                    ' Group edit needs both module edit permission and the group-edit action
                    ' permission. GroupEdit runs inside a batch scope, and the provider change is
                    ' raised only after that scope closes and only if something changed.
                    If WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Edit) AndAlso BusinessLayer.Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_GROUPEDIT) Then
                        Dim changed As Boolean
                        Using ConnectionManager.BatchAccumulator.MarkStartBatch(True)
                            changed = GroupEdit()
                        End Using
                        ' commit
                        If changed Then OnDataProviderChanged()

                        Return
                    End If


                Case cmdReport.Key
                    ExportReport(Nothing, Nothing)
            End Select
        Catch ex As Exception
            ' Any command failure is shown through LogService instead of being passed to the
            ' command manager.
            LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing first makes the context-menu sort replace any multi-column sort with a sort on this
    ''' one column.
    ''' </summary>
    Private Sub OnSortAscendingCommand()
        Me.GridView.SortInfo.Clear()
        Me.GridView.SortInfo.Add(mContextMenuColumn, DevExpress.Data.ColumnSortOrder.Ascending)
    End Sub

    Private Sub OnSortDescendingCommand()
        Me.GridView.SortInfo.Clear()
        Me.GridView.SortInfo.Add(mContextMenuColumn, DevExpress.Data.ColumnSortOrder.Descending)
    End Sub

    ''' <summary>
    ''' A GroupIndex below zero means the column is not grouped, so this toggles its grouping.
    ''' </summary>
    Private Sub OnGroupByThisFieldCommand()
        If mContextMenuColumn.GroupIndex < 0 Then
            mContextMenuColumn.Group()
        Else
            mContextMenuColumn.UnGroup()
        End If
    End Sub

    Private Sub OnGroupByBoxCommand()
        Me.GridView.OptionsView.ShowGroupPanel = Not Me.GridView.OptionsView.ShowGroupPanel
    End Sub

    Private Sub OnRemoveThisColumnCommand()
        mContextMenuColumn.Visible = False
    End Sub

    ''' <summary>
    ''' Sub-collections are invalidated only on objects that implement IUiBindObject. The reload
    ''' runs for any non-empty array, even if none of the objects implement it.
    ''' </summary>
    Protected Overrides Sub RefetchBatch(ByVal objects() As Object)
        If objects IsNot Nothing Then

            Dim iui As IUiBindObject
            For Each iui In objects.OfType(Of IUiBindObject)
                iui.InvalidateSubCollections()
            Next

            If objects.Length > 0 Then RefreshAfterRefetch()
        End If
    End Sub

    ''' <summary>
    ''' SaveSelected runs before ApplyDataSource, so it sees the selection before the source is
    ''' reloaded.
    ''' </summary>
    Protected Sub RefreshAfterRefetch()
        SaveSelected()

        ApplyDataSource()
    End Sub

    ''' <summary>
    ''' A single object still causes a full reload, and the result is always True.
    ''' </summary>
    Public Overrides Function Refetch(ByVal targetObject As Object) As Boolean

        Dim iui As IUiBindObject
        iui = TryCast(targetObject, IUiBindObject)
        If iui IsNot Nothing Then
            iui.InvalidateSubCollections()
        End If

        RefreshAfterRefetch()
        Return True
    End Function


    Public Overrides Sub OnContentViewActivate()
        ' Shows the field chooser again if it was open when the view was deactivated, then clears
        ' the flag so it reopens only once.
        If autoShowFieldChooser Then
            GridView.ShowCustomization()
            autoShowFieldChooser = False
        End If
        MyBase.OnContentViewActivate()
    End Sub

    Public Overrides Sub OnContentViewDeactivate()
        ' An open field chooser is hidden and remembered, so that the next activation can reopen
        ' it.
        If GridView.CustomizationForm IsNot Nothing AndAlso
        Not GridView.CustomizationForm.IsDisposed AndAlso
        GridView.CustomizationForm.Visible Then

            autoShowFieldChooser = True

            GridView.HideCustomization()

        End If
        ' The base deactivation runs inside a LayoutChangeTracker scope that belongs to this view.
        Using New LayoutChangeTracker(Me)

            MyBase.OnContentViewDeactivate()

        End Using
    End Sub

    Private Sub OnFieldChooserCommand()
    End Sub

    ''' <summary>
    ''' By default no background preparation is needed before filtering.
    ''' </summary>
    Protected Overridable Function NeedBackgroundPrepareForFilter() As Boolean
        Return False
    End Function

    Protected Overridable Function DoBackgroundPrepareForFilter(bgWorker As BackgroundWorker, ByVal rowObjects As Object()) As Boolean

    End Function

    Private Sub OnFilterCommand()
        ' Opens the DevExpress filter editor with no column preselected, then hides the filter
        ' panel.
        GridView.ShowFilterEditor(Nothing)
        pnlFilter.Visible = False
    End Sub

End Class
