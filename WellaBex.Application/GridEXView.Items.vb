' Binds a Janus GridEX to the view's data source and keeps the user's row and sort order across
' rebinds. It also exposes the current and selected items, lists the grid's layouts as folder
' views, prints, and deletes selected rows. ApplyDataSource captures the grid position, transforms
' and binds the data, restores sort keys and the row, then reloads the filter. The fields
' lastPosition, _selected, _gotoFirst, lastSortKeys and lastCurrentItem carry state between calls.
' SaveSelected must run before a rebind for its row index to be used, and RaiseSelectionChanged
' uses up _gotoFirst. Deletion runs from CanDelete, through Delete, into
' DeleteSelectedGridObjects.
Imports System.ComponentModel
Imports Janus.Windows.GridEX
Imports System.Windows.Forms
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

Partial Public Class GridEXView
    Inherits ContentViewControl

#Region " Data loading "

    ''' <summary>
    ''' While the control is initializing, binding is deferred: only assumeFast is stored in
    ''' _needApplyDataSourceW and nothing is bound.
    ''' </summary>
    Protected Sub ApplyDataSource(Optional ByVal assumeFast As Boolean = False)
        If IsInitializing Then
            _needApplyDataSourceW = assumeFast
            Return
        End If

        ' The position is read before any rebinding, because SetDataBinding replaces the rows it
        ' describes.
        Dim pos As GridPosition = Me.GetGridPosition()

        If Me.DataSource Is Nothing Then
            Me.GridEX.SetDataBinding(Nothing, "")
            ' lastPosition is only filled when empty, so the position of an earlier populated grid
            ' is not overwritten by that of an unbound one.
            If lastPosition.IsEmpty Then
                lastPosition = pos
            End If
            Return
        End If

        ' An empty position, for example from a grid with no rows, falls back to the remembered
        ' one. Otherwise the remembered position is refreshed.
        If pos.IsEmpty Then
            pos = lastPosition
        Else
            lastPosition = pos
        End If

        Me.LoadFieldTypes = New FieldType() {FieldType.CoreField}
        invisibleLoaded = Me.LoadInvisibleFields

        ' The count enumerates the whole source, and DataSource must be IEnumerable or the cast
        ' throws.
        Dim cnt = CType(Me.DataSource, IEnumerable).Cast(Of Object).Count
        Dim source As Object

        ' Sources with at most THRESHOLD_QUICK items call GrabSortKeys, pass False to
        ' TransformDataSource and later get their sort keys restored. Larger sources pass True and
        ' skip both sort steps.
        If cnt <= THRESHOLD_QUICK Then
            GrabSortKeys()
            source = Me.TransformDataSource(Me.DataSource, False).ToDataSource
        Else
            source = Me.TransformDataSource(Me.DataSource, True).ToDataSource
        End If

        ' Binding is retried after an InvalidOperationException, with DoEvents letting pending
        ' messages run between attempts. tryCount reaches 6 on the sixth failure and the exception
        ' is rethrown, so there are six attempts in all.
        Dim tryCount As Integer = 0
        While True
            Try
                Me.GridEX.SetDataBinding(source, "")
                Exit While
            Catch iex As InvalidOperationException
                tryCount += 1
                If tryCount > 5 Then
                    Throw
                End If
                System.Windows.Forms.Application.DoEvents()
            End Try
        End While
        UpdateMoreFieldsVisible()

        ' Errors while restoring the sort or refreshing are logged and do not abort the rest of
        ' the method.
        Try
            If cnt <= THRESHOLD_QUICK Then
                RestoreSortKeys()
            End If
            Me.GridEX.Refresh()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try

        ' When _gotoFirst is set, no earlier row is restored, because RaiseSelectionChanged moves
        ' to the first row instead.
        If Not _gotoFirst Then
            ' An index saved by SaveSelected takes precedence over the remembered index.
            If _selected > 0 Then
                lastPosition.Idx = _selected
            End If
            ' When the remembered ID is still in the source, the row is selected through CurrentId
            ' and Idx is set to 0, so the index-based move below is skipped.
            If lastPosition.ID <> Guid.Empty AndAlso TypeOf DataSource Is IIndexer(Of Guid) Then
                Dim o = DirectCast(DataSource, IIndexer(Of Guid)).GetById(lastPosition.ID)
                If o IsNot Nothing Then
                    CurrentId = o
                    lastPosition.Idx = 0
                End If
            End If

            ' Row 0 needs no move. An index that no longer exists is ignored through the empty
            ' Catch.
            If lastPosition.Idx > 0 Then
                Try
                    Me.GridEX.MoveToRowIndex(lastPosition.Idx)
                Catch
                End Try
            End If
        End If

        ' Clearing _selected means a saved index applies to one rebind only.
        _selected = 0
        Me.ReloadFilter()
    End Sub

    ''' <summary>
    ''' Does nothing without a DataProvider. It recaches the filter, switches to fast mode, signals
    ''' a provider change, and then refreshes the main form's folder view and detail controls.
    ''' </summary>
    Public Overrides Sub ApplyCustomFilter()
        If Me.DataProvider IsNot Nothing Then
            RecacheFilter()
            Me.FastMode = True
            Me.OnDataProviderChanged()

            WellaBexApp.MainForm.ShowCurrentFolderView(False, True)
            WellaBexApp.MainForm.UpdateDetailControls()
        End If
    End Sub

    ''' <summary>
    ''' lastSortKeys is used once and is set to Nothing at the end. Keys whose column or caption is
    ''' missing are dropped first.
    ''' </summary>
    Private Sub RestoreSortKeys()
        If lastSortKeys IsNot Nothing Then
            Dim keys = GridEX.RootTable.SortKeys
            Dim keysDiffer = False
            Dim newList = lastSortKeys.ToList
            newList.RemoveAll(Function(k) k Is Nothing OrElse k.Column Is Nothing OrElse k.Column.Caption Is Nothing)
            ' The keys are only rebuilt when they differ from the grid's in count, column key
            ' (compared case-insensitively) or order. For example, saved [Name asc, Date desc]
            ' against current [Name asc] differ in count, so the grid gets both keys.
            If keys.Count <> newList.Count Then
                keysDiffer = True
            Else
                For i = 0 To newList.Count - 1
                    If Not String.Equals(keys(i).Column.Key, newList(i).Column.Key, StringComparison.CurrentCultureIgnoreCase) OrElse _
                        keys(i).SortOrder <> newList(i).SortOrder Then
                        keysDiffer = True
                        Exit For
                    End If
                Next
            End If
            If keysDiffer Then
                keys.Clear()
                Try
                    ' Each key is rebuilt from its column key and sort order. If any add fails,
                    ' the failure is logged and all keys are cleared, so the grid is left unsorted
                    ' rather than partly sorted.
                    For Each key In newList.Select(Function(c) New GridEXSortKey(c.Column.Key, c.SortOrder)).ToArray
                        keys.Add(key)
                    Next
                Catch ex As Exception
                    GCF.LogService.Log(ex, String.Format("Unable to restore sort keys: view {0}, keys {1}", Me.GetType.FullName, String.Join(",", newList.Select(Function(k) k.Column.Caption).ToArray)))
                    keys.Clear()
                End Try
            End If
            lastSortKeys = Nothing
        End If
    End Sub

    Private Sub GrabSortKeys()
    End Sub

    ''' <summary>
    ''' Leaving fast mode restores saved keys only when the grid has no sort keys, so a sort set in
    ''' the meantime is kept.
    ''' </summary>
    Protected Overrides Sub OnFastModeChanged()
        MyBase.OnFastModeChanged()

        If Me.FastMode Then
            GrabSortKeys()
        ElseIf GridEX.RootTable.SortKeys.Count = 0 Then
            RestoreSortKeys()
        End If
    End Sub

    Private Function GetSortKey() As Janus.Windows.GridEX.GridEXSortKey()
        Return GridEX.RootTable.SortKeys.OfType(Of GridEXSortKey).ToArray()
    End Function

    ''' <summary>
    ''' In fast mode the saved sort keys describe the order, otherwise the grid's current keys do. A
    ''' key maps to ascending unless its order is Descending. An empty key array gives an empty
    ''' SortedColumns.
    ''' </summary>
    Public Overrides Function GetExtendedConditions() As WellaBex.BusinessLayer.ExtendedConditions
        Dim columns() As Janus.Windows.GridEX.GridEXSortKey
        If Me.FastMode AndAlso lastSortKeys IsNot Nothing Then
            columns = lastSortKeys
        Else
            columns = GetSortKey()
        End If
        If columns IsNot Nothing Then
            Dim cond As New WellaBex.BusinessLayer.ExtendedConditions
            cond.SortedColumns = columns.Select(Function(k) New SortedColumn(k.Column.Key, k.SortOrder <> Janus.Windows.GridEX.SortOrder.Descending)).ToArray
            Return cond
        Else
            Return MyBase.GetExtendedConditions()
        End If
    End Function

#End Region

#Region " Data manipulation "

    Public Overrides Sub UpdateBindings()
        Me.GridEX.Refresh()
    End Sub

    Public Overrides Function UpdateChanges() As Boolean
        ' Returns the result of GridEX.UpdateData.
        Return Me.GridEX.UpdateData()
    End Function

    ''' <summary>
    ''' Flattens the layout tree into FolderViews built from each layout's description and key. With
    ''' no visible layouts, list.Count - 1 is -1 and the result is an empty array.
    ''' </summary>
    Public Overrides Function GetDefinedViews() As FolderView()
        Dim list As New ArrayList
        AddViews(Me.GridEX.Layouts, list)

        Dim result(list.Count - 1) As FolderView
        For i = 0 To list.Count - 1
            Dim layout As GridEXLayout = CType(list(i), GridEXLayout)
            result(i) = New FolderView(layout.Description, ContentViewType.GridView, layout.Key)
        Next i
        Return result
    End Function

    ''' <summary>
    ''' Depth-first: a layout is added before its children. Children of a layout tagged "NOSHOW" are
    ''' still visited, and a layout with no tag is included.
    ''' </summary>
    Private Sub AddViews(ByVal layouts As Janus.Windows.GridEX.GridEXLayoutCollection, ByVal list As System.Collections.ArrayList)
        For Each layout As GridEXLayout In layouts
            If CType(layout.Tag, String) <> "NOSHOW" Then
                list.Add(layout)
            End If
            AddViews(layout.ChildLayouts, list)
        Next
    End Sub

#End Region

#Region " Printing "

    Public Overrides ReadOnly Property ItemCount() As Integer
        Get
            Return GridEX.RecordCount
        End Get
    End Property

    Public Overrides ReadOnly Property Printable() As Boolean
        Get
            ' Printing is allowed only when the grid holds at least one record.
            Return GridEX.RecordCount > 0
        End Get
    End Property

    Public Overrides Sub PrintPreview(ByVal ownerForm As Form)
        Dim previewForm As New PrintPreview
        previewForm.Show(Me.printDocument, ownerForm)
    End Sub

    Public Overrides Sub Print()
        Try
            Me.printDocument.Print()
        Catch ex As Exception
            ' Print errors are shown to the user instead of propagating.
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

#End Region

#Region " Current item "

    Private Sub GridEX_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.SelectionChanged
        ' Layout is suspended while listeners react to the new current item.
        Me.SuspendLayout()
        Me.RaiseSelectionChanged(False)
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Acts only when the current item is a different object by reference, or when force is set.
    ''' While isSelecting is set, no subscriptions change and no event is raised, but
    ''' lastCurrentItem is still updated, so the change is not reported later.
    ''' </summary>
    Private Sub RaiseSelectionChanged(ByVal force As Boolean)
        Dim cItem As Object = Me.CurrentItem
        If cItem IsNot lastCurrentItem OrElse force Then
            If Not isSelecting Then
                ' The previous item unsubscribes from updates before the new one subscribes, so at
                ' most one item stays subscribed through this view.
                If lastCurrentItem IsNot Nothing AndAlso TypeOf (lastCurrentItem) Is IHasExtendedFields Then
                    DirectCast(lastCurrentItem, IHasExtendedFields).UnsubscribeFromUpdates()
                End If
                If cItem IsNot Nothing AndAlso TypeOf cItem Is IHasExtendedFields Then
                    DirectCast(cItem, IHasExtendedFields).SubscribeToUpdates()
                End If
                Me.OnCurrentItemChanged(EventArgs.Empty)

                Dim grid = Me.GridEX
                ' _gotoFirst is a one-shot request. The move happens only if rows exist, and the
                ' flag is cleared either way.
                If _gotoFirst Then
                    If grid.RowCount > 0 Then
                        grid.MoveFirst()
                    End If
                    _gotoFirst = False
                End If
            End If
            lastCurrentItem = cItem
        End If
    End Sub

    Protected Friend Overrides Sub RaiseRefresh()
        ' Raises the current-item event without the change check in RaiseSelectionChanged.
        Me.OnCurrentItemChanged(EventArgs.Empty)
    End Sub

    Public Overrides Sub SaveSelected()
        ' The stored index is used by the next ApplyDataSource and then cleared there.
        If Me.GridEX.CurrentRow IsNot Nothing Then
            ' Save the idx of currently selected row
            _selected = Me.GridEX.CurrentRow.RowIndex
        End If
    End Sub

    <Browsable(True)> _
    Public Overrides ReadOnly Property CurrentItem() As Object
        Get
            Dim row As Janus.Windows.GridEX.GridEXRow = GridEX.GetRow
            ' Only record rows yield an item. Group headers and other row types yield Nothing.
            If Not IsNothing(row) AndAlso row.RowType = Janus.Windows.GridEX.RowType.Record Then
                Return row.DataRow
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedItems() As Object()
        Get
            ' Unlike CurrentItem, this does not filter by row type.
            Return (From row As GridEXSelectedItem In Me.GridEX.SelectedItems Select row.GetRow.DataRow).ToArray
        End Get
    End Property

    Public Overrides Property CurrentPosition() As Integer
        Get
            Return GridEX.Row
        End Get
        Set(ByVal value As Integer)
            ' Values at or beyond RecordCount are ignored. For example, with 10 records, 10 leaves
            ' the row unchanged, while 9 selects the last record.
            If GridEX.RecordCount > value Then
                Me.GridEX.Row = value
            End If
        End Set
    End Property

    Private Shared Function GetId(ByVal row As Object) As Object
        If row Is Nothing Then
            Return Nothing
        End If

        ' Objects that do not implement IHasId must expose a GetId method. The late-bound
        ' CallByName throws a MissingMemberException otherwise.
        If TypeOf row Is IHasId Then
            Return DirectCast(row, IHasId).Id
        Else
            Return CallByName(row, "GetId", CallType.Method)
        End If
    End Function

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property CurrentId() As Object
        Get
            Return GetId(CurrentItem)
        End Get
        Set(ByVal value As Object)
            Try
                ' A Guid is matched by scanning rows for an IHasId with that Id. If none matches,
                ' the method returns without moving, so the Row = 0 fallback is not reached.
                If value IsNot Nothing AndAlso TypeOf value Is Guid Then
                    Dim id As Guid = CType(value, Guid)
                    Dim idF As Object

                    For i = 0 To GridEX.RowCount - 1
                        idF = GridEX.GetRow(i).DataRow
                        If TypeOf (idF) Is IHasId AndAlso CType(idF, IHasId).Id = id Then
                            GridEX.Row = i
                            Return
                        End If
                    Next
                    Return

                ElseIf value IsNot Nothing AndAlso TypeOf value Is IHasId Then

                    ' An IHasId object is first looked up directly. A found row with a negative
                    ' Position leaves the selection unchanged.
                    Dim row As GridEXRow = GridEX.GetRow(value)
                    If row IsNot Nothing Then
                        If row.Position >= 0 Then
                            GridEX.Row = row.Position
                        End If
                        Return
                    End If

                    ' If the object is in the data source but has no row, the grid is refetched
                    ' and the lookup retried once.
                    If TypeOf GridEX.DataSource Is IEnumerable Then
                        For Each o In CType(GridEX.DataSource, IEnumerable)
                            If o Is value Then
                                GridEX.Refetch()
                                row = GridEX.GetRow(value)
                                If row Is Nothing Then
                                    Exit For
                                End If
                                GridEX.Row = row.Position
                                Return
                            End If
                        Next
                    End If

                    ' The last resort compares rows by reference and stops after about one second,
                    ' so large grids do not block the UI.
                    Dim tm = DateTime.Now.AddSeconds(1)
                    For i = 0 To GridEX.RowCount - 1
                        If GridEX.GetRow(i).DataRow Is value Then
                            GridEX.Row = i
                            Return
                        End If
                        If DateTime.Now > tm Then
                            Exit For
                        End If
                    Next
                End If
                ' Reached when an IHasId object is not found, or when the value is neither a Guid
                ' nor IHasId. Any exception during selection is swallowed.
                GridEX.Row = 0
            Catch ex As Exception
                ' no logging
            End Try
        End Set
    End Property

#End Region

#Region " Delete "

    Protected Overridable Function OkToDelete(ByVal obj As Object) As Boolean
        Return Settings.OkToDelete(obj)
    End Function

    ''' <summary>
    ''' Checks run in order: grid present, delete allowed by both grid and view, then each selected
    ''' record. The first failure is returned. A selection with no record rows yields NoneSelected.
    ''' </summary>
    Public NotOverridable Overrides Function CanDelete(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason

        If Me.GridEX Is Nothing Then
            Throw New InvalidOperationException("GridEx is nothing")
        End If

        If Me.GridEX.AllowDelete <> Janus.Windows.GridEX.InheritableBoolean.True OrElse Not DeleteSupported Then
            Return ManageDataFailureReason.AccessDenied
        End If

        Dim hasItemSelected As Boolean = False

        ' The selection is copied to an array before the checks call into the objects.
        For Each row As GridEXSelectedItem In Me.GridEX.SelectedItems.OfType(Of GridEXSelectedItem)().ToArray
            If row.RowType = Janus.Windows.GridEX.RowType.Record Then
                Dim r As GridEXRow = row.GetRow()
                If r IsNot Nothing AndAlso r.DataRow IsNot Nothing Then
                    hasItemSelected = True

                    Dim obj As Object = r.DataRow
                    If Not OkToDelete(obj) Then
                        ' this type of object may not be deleted, let's say it's AccessDenied (Settings.OkToDelete)
                        Return ManageDataFailureReason.AccessDenied
                    End If

                    If TypeOf obj Is IManageableObject Then
                        Dim failureReason As ManageDataFailureReason = DirectCast(obj, IManageableObject).CanBeDeletedNow(mode)
                        If Not failureReason.OK Then
                            Return failureReason
                        End If
                    End If
                End If
            End If
        Next

        If Not hasItemSelected Then
            Return ManageDataFailureReason.NoneSelected
        End If
        Return ManageDataFailureReason.Success

    End Function

    Public Overrides Function CanEdit(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason

        For Each row As GridEXSelectedItem In GridEX.SelectedItems
            ' The first selected record row of the root table decides the result from module edit
            ' permission alone. Rows of child tables are ignored.
            If row.RowType = RowType.Record AndAlso row.Table Is GridEX.RootTable Then
                If WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Edit) Then
                    Return ManageDataFailureReason.Success
                Else
                    Return ManageDataFailureReason.AccessDenied
                End If
            End If
        Next

        Return ManageDataFailureReason.NoneSelected
    End Function

    ''' <summary>
    ''' Selected items that fail or have no row are skipped. A row's DataRow may still be Nothing,
    ''' and callers skip those.
    ''' </summary>
    Private Shared Function GetSelectedGridObjects(ByVal grid As GridEX) As Object()
        Dim cnt As Integer = grid.SelectedItems.Count
        Dim rowsObjects As New List(Of Object)

        For i = 0 To cnt - 1
            Try
                Dim r = grid.SelectedItems(i).GetRow()
                If r IsNot Nothing Then
                    rowsObjects.Add(r.DataRow)
                End If
            Catch
            End Try
        Next

        Return rowsObjects.ToArray
    End Function

    ''' <summary>
    ''' Returns False when there is no grid or data object, nothing to delete, the user declines, or
    ''' an object refuses deletion. Otherwise it returns True. Collections are deleted through
    ''' RemoveItem and SaveObject, other objects one by one.
    ''' </summary>
    Public Shared Function DeleteSelectedGridObjects(ByVal grid As GridEX, ByVal rowObjects() As Object, ByVal DataObject As Object, ByVal noUiQuestion As Boolean, ByVal askedMsg As String) As Boolean

        If grid Is Nothing OrElse DataObject Is Nothing Then
            Return False
        End If

        If rowObjects Is Nothing Then
            rowObjects = GetSelectedGridObjects(grid)
        End If

        If rowObjects.Length = 0 Then
            Return False
        End If

        ' The current and first visible rows are kept so the scroll position can be put back after
        ' deletion.
        Dim prevRow As Integer = grid.Row
        Dim prevFirstRow = grid.FirstRow

        grid.SuspendLayout()

        Try
            If TypeOf (DataObject) Is IAppendableCollection Then

                'Before we delete this record, make sure the user is OK with this
                If Not noUiQuestion Then

                    Dim question As String
                    If rowObjects.Length > 1 Then
                        question = WellaBexApp.DeleteCollectionQuestion
                    Else
                        question = WellaBexApp.DeleteQuestion
                    End If

                    If WellaBexApp.Show(grid.ParentForm, question, WellaBexApp.MessageCaption, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        Return False
                    End If

                    ' The question shown is appended to askedMsg, which is passed on to
                    ' AuthorizeDelete.
                    If Not String.IsNullOrEmpty(askedMsg) Then
                        askedMsg &= Environment.NewLine & question
                    Else
                        askedMsg = question
                    End If
                End If

                ' One locked connection covers the checks, authorization, removal and save.
                Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()

                    ' if this is a collection (root object) save it
                    Dim col As IAppendableCollection = CType(DataObject, IAppendableCollection)
                    ' need to re-map the ids to authorize only the root-object deletions.
                    ' otherwise every simple removal from a collection will require a user to authorize delete
                    Dim ids As New HashSet(Of Guid)()
                    ' Every object is checked before anything is removed, so a single refusal
                    ' aborts the deletion with nothing removed.
                    For Each o In rowObjects
                        If o IsNot Nothing Then
                            If TypeOf (o) Is IManageableObject Then
                                Dim mng = DirectCast(o, IManageableObject)
                                Dim failureReason As ManageDataFailureReason = mng.CanBeDeletedNow(CheckObjectStateMode.LoadInSync)
                                If Not failureReason.OK Then
                                    WellaBexApp.Show(grid.ParentForm, failureReason.Reason, "Unable to delete", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                            End If

                            If TypeOf o Is IHasId Then
                                ids.Add(DirectCast(o, IHasId).Id)
                            End If
                        End If
                    Next
                    ' Authorization is requested once for the whole set of IDs.
                    ConnectionManager.AuthorizeDelete(ids, askedMsg)

                    Dim findNext As Boolean = False
                    For Each row As Object In rowObjects
                        If row IsNot Nothing Then
                            col.RemoveItem(row)
                        End If
                    Next

                    ' If any removed object still has a grid row, the grid is rebound to the saved
                    ' collection so stale rows disappear.
                    For Each obj As Object In rowObjects
                        If obj IsNot Nothing Then
                            Dim row As GridEXRow = grid.GetRow(obj)
                            If row IsNot Nothing Then
                                findNext = True
                                Exit For
                            End If
                        End If
                    Next

                    col.SaveObject()
                    If findNext Then
                        grid.SetDataBinding(col.ToDataSource, "")
                    End If
                End Using
            Else
                ' Without a collection, each object is authorized by ID. A CSLA object is marked
                ' deleted only when IsSavable, and its grid row is deleted with errors ignored.
                For Each obj As Object In rowObjects
                    If obj IsNot Nothing Then
                        If TypeOf obj Is IHasId Then
                            Dim id As Guid = CType(obj, IHasId).Id
                            ConnectionManager.AuthorizeDelete(id, askedMsg)
                        End If
                        If TypeOf obj Is Csla.Core.BusinessBase Then
                            With CType(obj, Csla.Core.BusinessBase)
                                If .IsSavable Then
                                    .Delete()
                                End If
                            End With
                        End If

                        Dim r = grid.GetRow(obj)
                        If r IsNot Nothing Then
                            Try
                                r.Delete()
                            Catch
                            End Try
                        End If
                    End If
                Next
            End If

            ' Only objects no longer shown in this grid are sent to other views as deletions.
            For Each obj As Object In rowObjects
                If obj IsNot Nothing AndAlso grid.GetRow(obj) Is Nothing Then
                    WellaBexApp.RootFolder.DispatchUpdateViewCascade(obj, ObjectUpdateMode.Delete, grid.Parent)
                End If
            Next

        Finally
            ' The Finally resumes layout and refreshes even when the method returns False.
            grid.Refresh()
            grid.ResumeLayout()

            Try
                grid.Refetch()
            Catch
            End Try

        End Try

        Try
            grid.FirstRow = prevFirstRow
            ' The row is moved back only if the selection ended up below the previous row. For
            ' example, prevRow 5 and now 7 gives 5, while now 3 stays at 3.
            If grid.Row > prevRow Then
                grid.Row = prevRow
            End If
        Catch
            'failure in second part doesn't mean failure!
        End Try
        Return True
    End Function

    Public Overrides Sub Delete()
        ' Without module delete permission the call returns silently.
        If Not WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.Delete) Then
            Return
        End If

        ' The data provider is updated only after a deletion that returned True.
        If DeleteSelectedGridObjects(Me.GridEX, Nothing, Me.DataProvider.DataObject, False, Nothing) Then
            DataProvider.Update()
        End If
    End Sub

#End Region

#Region " Lead items "
    Public Overrides ReadOnly Property ControlCommandManager() As Janus.Windows.UI.CommandBars.UICommandManager
        Get
            Return commandManager
        End Get
    End Property

#End Region

#Region " Load items "

    Private Shared Sub LoadWithList(ByVal folder As ApplicationFolder, ByVal ids As HashSet(Of Guid))
    End Sub

#End Region

#Region " Contacts "

    Protected Overridable Sub ViewContacts()
        ' The third argument is True only when the view's object type is LeadID.
        ExecuteViewContacts(Me.GetGridAdapter, True, Me.ObjectTypeID = WellaBex.CommonData.ObjectTypeID.LeadID, False)
    End Sub

    Protected Overridable Sub ViewAccounts()
        ExecuteViewAccounts(Me.GetGridAdapter, True, Me.ObjectTypeID = WellaBex.CommonData.ObjectTypeID.LeadID)
    End Sub

#End Region

End Class
