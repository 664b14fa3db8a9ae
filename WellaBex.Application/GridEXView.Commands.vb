' Partial class that routes toolbar and context-menu commands for a Janus GridEX-based content
' view, and saves and restores that grid's layout and panel settings. commandManager_CommandClick
' handles the view-level commands and passes any other key to cmHeader_CommandClick. Header-menu
' commands act on mContextMenuColumn, which ShowHeaderMenu sets just before the menu opens. Most
' settings dialogs finish with a forced SaveSettings. LoadSettingsActual applies the stored
' GridFormInfo and records lastLayoutLoaded, and a later SaveSettings without force writes only
' while that key still matches the current layout. Row-count changes keep the selected row, the
' binding position and the folder's tab control in step with the rows still visible.
Partial Class GridEXView
    Inherits WellaBex.Application.ContentViewControl

    ''' <summary>
    ''' Single entry point for command clicks. Any key not matched here is passed on to
    ''' cmHeader_CommandClick, which has no Handles clause of its own, so header-menu and row-menu
    ''' commands reach their handlers through this method.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Dim key As String = e.Command.Key

        If key = cmdViewContacts.Key Then
            ViewContacts()
        ElseIf key = cmdViewAccounts.Key Then
            ViewAccounts()
        ElseIf key = Me.cmdShowFields.Key Then
            ShowFieldsDialog()
        ElseIf key = Me.cmdSort.Key Then
            ShowSortDialog()
        ElseIf key = Me.cmdGroupBy.Key Then
            ShowGroupByDialog()
        ElseIf key = cmdFormatView.Key Then
            ShowFormatViewDialog()
        ElseIf key = cmdAutomaticFormatting.Key Then
            ShowFormatConditionsDialog()
        ElseIf key = Me.cmdViewSummary.Key Then
            ShowViewSummaryDialog()
        ElseIf key = Me.cmdShowDetailFields.Key Then
            ShowDetailFields()
        ElseIf key = Me.cmdViewSelected.Key Then
            ViewSelected()
        Else
            Me.cmHeader_CommandClick(Me.cmHeader, e)
        End If


    End Sub
#Region " ShowFieldsDialog "


    Public Sub ViewSelected()
        ' The name says columns, but the collection holds the selected rows.
        Dim cols As Janus.Windows.GridEX.GridEXSelectedItemCollection = Me.GridEX.SelectedItems
        ' With nothing selected, the folder is not reloaded, but SelectAll below still runs.
        If cols.Count > 0 Then
            Dim folder As ApplicationFolder
            Dim listCrit As BusinessLayer.ListCritBase
            ' A HashSet keeps each id once, even if the same record is selected more than once.
            Dim ids As New HashSet(Of Guid)
            For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In cols
                ids.Add(CType(GetId(SelectedItem.GetRow.DataRow), Guid))
            Next

            folder = WellaBexApp.MainForm.CurrentFolder
            ' Builds list criteria from the selected ids on the current folder and reloads the
            ' folder with them, so the view narrows to just those records.
            listCrit = folder.ListCritCreateAndApply(ids)
            WellaBexApp.MainForm.LoadCurrentFolder(listCrit)
        End If

        SelectAll()
    End Sub
    Public Sub ShowViewSummaryDialog()
        ' Every dialog method below follows the same pattern: the dialog is disposed by Using once
        ' it closes, then SaveSettings(True) forces a save of whatever it changed.
        Using dlg As New frmViewSummary
            dlg.ShowGridDialog(Me)
        End Using
        ' Force bypasses the lastLayoutLoaded check and also marks the current layout as loaded,
        ' so later non-forced saves go through.
        SaveSettings(True)
    End Sub
    Public Sub ShowFilterDialog()
        Using dlg As New frmFilter
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub
    Public Sub ShowSortDialog()
        Using dlg As New frmSort
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub
    Public Sub ShowFieldsDialog()
        Using dlg As New frmShowFields
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub
    Public Sub ShowFormatViewDialog()
        Using dlg As New frmFormatView
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub

    Public Sub ShowFormatConditionsDialog()
        Using dlg As New frmFormatConditions
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub


    Public Sub ShowGroupByDialog()
        Using dlg As New frmGroupBy
            dlg.ShowDialog(Me, ParentForm)
        End Using
        SaveSettings(True)
    End Sub

    Private Sub GridEX_MouseUp(sender As Object, e As MouseEventArgs) Handles GridEX.MouseUp
        ' lastPoint is reset on every mouse-up, whichever button was released.
        lastPoint = Point.Empty
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right-click opens a menu only over a column header, and only when a column is
            ' found under the cursor, or over a row selector. Right-clicks on other areas do
            ' nothing here.
            Dim area As Janus.Windows.GridEX.GridArea = GridEX.HitTest(e.X, e.Y)
            If area = Janus.Windows.GridEX.GridArea.ColumnHeader Then
                Dim col As Janus.Windows.GridEX.GridEXColumn = GridEX.ColumnFromPoint(e.X, e.Y)
                If Not IsNothing(col) Then
                    ShowHeaderMenu(col)
                End If
            ElseIf area = Janus.Windows.GridEX.GridArea.RowSelector Then
                ShowRowMenu()
            End If
        End If
    End Sub
    Private Sub ShowHeaderMenu(ByVal column As Janus.Windows.GridEX.GridEXColumn)
        ' The header command handlers read mContextMenuColumn. It is set here before the menu is
        ' shown and cleared after cmHeader.Show returns.
        mContextMenuColumn = column
        If mContextMenuColumn.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending Then
            cmdSortAscending.IsChecked = True
        Else
            cmdSortAscending.IsChecked = False
        End If
        If Me.mContextMenuColumn.SortOrder = Janus.Windows.GridEX.SortOrder.Descending Then
            cmdSortDescending.IsChecked = True
        Else
            cmdSortDescending.IsChecked = False
        End If
        If mContextMenuColumn.Group Is Nothing Then
            ' The menu text follows the toggle in OnGroupByThisFieldCommand, which adds a group
            ' when the column has none and removes it otherwise.
            cmdGroupByThisField.Text = "&Group By This Field"
        Else
            cmdGroupByThisField.Text = "Don't &Group By This Field"
        End If
        If GridEX.GroupByBoxVisible Then
            cmdGroupByBox.IsChecked = True
        Else
            cmdGroupByBox.IsChecked = False
        End If

        ' Image columns have no text alignment, so the alignment submenu is disabled for them.
        If mContextMenuColumn.ColumnType = Janus.Windows.GridEX.ColumnType.Image Then
            cmdColumnAlignment.IsEnabled = False
        Else
            cmdColumnAlignment.IsEnabled = True
            cmdAlignRight.IsChecked = mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
            cmdAlignCenter.IsChecked = mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Center
            ' An Empty alignment is shown as Left, so one of the three alignment items is always
            ' checked for text columns.
            cmdAlignLeft.IsChecked = mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near _
                                        Or mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Empty
        End If
        ' The field chooser is offered only in table view without column sets. VB's Or evaluates
        ' both sides, which is harmless here because neither side has side effects.
        If GridEX.View <> Janus.Windows.GridEX.View.TableView Or GridEX.RootTable.CellLayoutMode = Janus.Windows.GridEX.CellLayoutMode.UseColumnSets Then
            cmdFieldChooser.IsEnabled = False
        Else
            cmdFieldChooser.IsEnabled = True
        End If
        ' Removing a column is disabled when the column's table lays cells out in column sets.
        If mContextMenuColumn.Table.CellLayoutMode = Janus.Windows.GridEX.CellLayoutMode.UseColumnSets Then
            cmdRemoveThisColumn.IsEnabled = False
        Else
            cmdRemoveThisColumn.IsEnabled = True
        End If
        If GridEX.IsFieldChooserVisible Then
            ' The checked state is set through the string key "cmdFieldChooser", and only when the
            ' command manager holds a command with that key.
            If commandManager.Commands.Contains("cmdFieldChooser") Then
                commandManager.Commands("cmdFieldChooser").Checked = Janus.Windows.UI.InheritableBoolean.True
            End If
        Else
            If commandManager.Commands.Contains("cmdFieldChooser") Then
                commandManager.Commands("cmdFieldChooser").Checked = Janus.Windows.UI.InheritableBoolean.False
            End If
        End If
        cmHeader.Show(GridEX)
        mContextMenuColumn = Nothing
    End Sub

    Private Sub ShowRowMenu()
        cmRow.Show(GridEX)
    End Sub

    Private Sub cmHeader_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs)
        ' Any exception from a command, including one thrown when mContextMenuColumn is Nothing,
        ' is caught and shown through GCF.LogService.ShowEx rather than left to propagate.
        Try
            Dim command As String = e.Command.Key
            If command = cmdSortAscending.Key Then
                OnSortAscendingCommand()
            ElseIf command = cmdSortDescending.Key Then
                OnSortDescendingCommand()

            ElseIf command = cmdGroupByThisField.Key Then
                OnGroupByThisFieldCommand()

            ElseIf command = cmdGroupByBox.Key Then
                OnGroupByBoxCommand()

            ElseIf command = cmdRemoveThisColumn.Key Then
                OnRemoveThisColumnCommand()

            ElseIf command = cmdFieldChooser.Key Then
                OnFieldChooserCommand()

            ElseIf command = cmdFilter.Key Then
                OnFilterCommand()

            ElseIf command = cmdBestFit.Key Then
                ' Best fit resizes only the column the header menu was opened on.
                Me.mContextMenuColumn.AutoSize()

            ElseIf command = cmdCustomizeView.Key Then
                ShowViewSummaryDialog()

            ElseIf command = cmdAlignLeft.Key Then
                Me.mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near

            ElseIf command = cmdAlignRight.Key Then
                Me.mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far

            ElseIf command = cmdAlignCenter.Key Then
                Me.mContextMenuColumn.TextAlignment = Janus.Windows.GridEX.TextAlignment.Center
            ElseIf command = cmdSelect.Key Then
                SelectAll()
            ElseIf command = cmdUnselect.Key Then
                UnselectAll()

            ElseIf command = Me.cmdGroupEdit.Key Then
                ' Group edit needs both edit permission on this view's module and the group-edit
                ' action permission. Without either, the command does nothing.
                If WellaBexApp.HasAccessToModule(Me.ObjectTypeID, BusinessLayer.AccessPermissionLevels.Edit) _
                AndAlso BusinessLayer.Settings.HasAccessToAction(BusinessLayer.PermittedAction.PERMISSION_MODULE_ACTION_ARG_GROUPEDIT) Then
                    ' The connection lock is held across both GroupEdit and AfterEdit, and
                    ' AfterEdit runs only when GroupEdit returns True.
                    Using BusinessLayer.ConnectionManager.LockOpenConnection
                        If GroupEdit() Then
                            AfterEdit()
                        End If
                    End Using

                End If
            ElseIf command = Me.cmdReport.Key Then
                ' Report export is started with no arguments.
                ExportReport(Nothing, Nothing)
            End If

        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        Finally
        End Try
    End Sub


#End Region
#Region " Sort Group Format methods "
    Public Overrides Sub SuspendDataBinding()
        GridEX.SuspendBinding()
    End Sub

    Public Overrides Sub ResumeDataBinding()
        GridEX.ResumeBinding()
    End Sub

    Private Sub OnSortAscendingCommand()
        ' A grouped column's order is set on its group. A column that is already a sort key keeps
        ' its place and only changes direction. Otherwise all sort keys are replaced: for example,
        ' with sort keys A then B, choosing Sort Ascending on C leaves only C ascending.
        If Not Me.mContextMenuColumn.Group Is Nothing Then
            Me.mContextMenuColumn.Group.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending
        ElseIf Not Me.mContextMenuColumn.SortKey Is Nothing Then
            Me.mContextMenuColumn.SortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending
        Else
            Me.mContextMenuColumn.Table.SortKeys.Clear()
            Me.mContextMenuColumn.Table.SortKeys.Add(New Janus.Windows.GridEX.GridEXSortKey(Me.mContextMenuColumn, Janus.Windows.GridEX.SortOrder.Ascending))
        End If
    End Sub

    Private Sub OnSortDescendingCommand()
        ' Same rules as OnSortAscendingCommand, with descending order.
        If Not Me.mContextMenuColumn.Group Is Nothing Then
            Me.mContextMenuColumn.Group.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
        ElseIf Not Me.mContextMenuColumn.SortKey Is Nothing Then
            Me.mContextMenuColumn.SortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
        Else
            Me.mContextMenuColumn.Table.SortKeys.Clear()
            Me.mContextMenuColumn.Table.SortKeys.Add(New Janus.Windows.GridEX.GridEXSortKey(Me.mContextMenuColumn, Janus.Windows.GridEX.SortOrder.Descending))
        End If
    End Sub

    Private Sub OnGroupByThisFieldCommand()
        If Me.mContextMenuColumn.Group Is Nothing Then
            Me.mContextMenuColumn.Table.Groups.Add(New Janus.Windows.GridEX.GridEXGroup(Me.mContextMenuColumn))
        Else
            Me.mContextMenuColumn.Table.Groups.Remove(Me.mContextMenuColumn.Group)
        End If

    End Sub
    Private Sub OnGroupByBoxCommand()
        Me.GridEX.GroupByBoxVisible = Not Me.GridEX.GroupByBoxVisible
    End Sub
    Private Sub OnRemoveThisColumnCommand()
        ' The column stays in the table and is only hidden, so it can be shown again later.
        Me.mContextMenuColumn.Visible = False

    End Sub
    Public Overrides Sub OnContentViewActivate()
        ' The field chooser is hidden when the view is deactivated and reopened on the next
        ' activation. autoShowFieldChooser carries that state between the two calls and is cleared
        ' once used.
        If autoShowFieldChooser Then
            GridEX.ShowFieldChooser(ParentForm)
            autoShowFieldChooser = False
        End If
        MyBase.OnContentViewActivate()
    End Sub

    Public Overrides Sub OnContentViewDeactivate()
        If GridEX.IsFieldChooserVisible Then
            autoShowFieldChooser = True
            GridEX.HideFieldChooser()
        End If
        MyBase.OnContentViewDeactivate()
    End Sub

    Private Sub OnFieldChooserCommand()
        If GridEX.IsFieldChooserVisible Then
            GridEX.HideFieldChooser()
        Else
            GridEX.ShowFieldChooser(ParentForm)
        End If
    End Sub

#End Region

#Region "Filter Stuff"

    ''' <summary>
    ''' Controls whether the More Fields button is shown. Here it returns False, so the button stays
    ''' hidden unless a derived view overrides this.
    ''' </summary>
    Protected Overridable Function NeedBackgroundPrepareForFilter() As Boolean
        Return False
    End Function

    Protected Overridable Function DoBackgroundPrepareForFilter(ByVal bgWorker As System.ComponentModel.BackgroundWorker, ByVal rowObjects() As Object) As Boolean

    End Function

    Private Sub UpdateMoreFieldsVisible()
        Dim isVisible As Boolean = NeedBackgroundPrepareForFilter()
        Me.btnMoreFields.Visible = isVisible

        If isVisible Then
            ' Stretches the filter editor up to 10 pixels short of the button. For example, with
            ' the button at Left 300 and the editor at Left 8, the width is 282. Math.Max keeps
            ' the width from going negative when the button sits left of the editor.
            Me.FilterEditor1.Width = Math.Max(0, btnMoreFields.Left - FilterEditor1.Left - 10)
        Else
            Me.FilterEditor1.Width = Me.pnlFilter.Width
        End If
    End Sub

    Private Sub OnFilterCommand()
        ' The two other filter commands mirror cmdFilter's checked state, so all three always
        ' agree.
        Me.cmdFilter1.IsChecked = Me.cmdFilter.IsChecked
        Me.cmdFilter2.IsChecked = Me.cmdFilter.IsChecked

        If Me.cmdFilter.IsChecked Then
            Me.pnlFilter.Visible = True
            ' Invisible fields are loaded at most once per view, and only when LoadInvisibleFields
            ' allows it. The grid is refetched so those fields get their values.
            If Not Me.invisibleLoaded AndAlso LoadInvisibleFields Then
                invisibleLoaded = True
                Me.GridEX.Refetch()
            End If
            UpdateMoreFieldsVisible()
        Else
            Me.pnlFilter.Visible = False
            ' Hiding the filter while a background refetch is running swaps the grid back in and
            ' asks the worker to cancel. CancelAsync only requests cancellation and does not wait
            ' for it.
            If Me.bgRefetchWorker.IsBusy Then
                ShowFetching(False)
                Me.bgRefetchWorker.CancelAsync()
            End If
        End If
    End Sub

    Private Sub ShowFetching(ByVal showOn As Boolean)
        ' The refetch panel and the grid are toggled in opposite directions, so exactly one of
        ' them is visible.
        Me.pnlRefetch.Visible = showOn
        Me.GridEX.Visible = Not showOn

    End Sub


#End Region

#Region " LoadSettings "
    Private Sub GridEX_DoubleClick(sender As Object, e As EventArgs) Handles GridEX.DoubleClick
        Try
            ' A double-click on the group-by box opens the group dialog. On a cell, row selector
            ' or preview row it edits the record. Other areas, such as group rows, fall through so
            ' the grid keeps its default behaviour.
            Select Case Me.GridEX.HitTest()
                Case Janus.Windows.GridEX.GridArea.GroupByBox, Janus.Windows.GridEX.GridArea.GroupByBoxInfoText
                    ShowGroupByDialog()
                Case Janus.Windows.GridEX.GridArea.Cell, Janus.Windows.GridEX.GridArea.RowSelector, Janus.Windows.GridEX.GridArea.PreviewRow
                    'Mouse is not on a group row,
                    'So EDIW
                    'dbl click on item within group will normall collapse the group
                    Edit()
            End Select
        Catch ex As System.IndexOutOfRangeException
            ' An index error during a double-click is reported to the user as a binding problem
            ' with advice to refresh, and any other exception is shown as it is.
            WellaBexApp.ShowEx(New NotifyUserException("There's problem with databinding procedures. Please refresh the current view and try again", ex))
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try

    End Sub
    Private Sub UpdateLayout()
        'Save current layout changes to ensure that the last settings are saved to db
        If Not Me.GridEX.CurrentLayout Is Nothing Then
            ' Commits the grid's current state into its current layout object so that the merge in
            ' SaveSettings picks up the latest changes.
            Me.GridEX.CurrentLayout.Update()
        End If
    End Sub

    Protected Overridable Sub FixColumns()

        ' The LastEdit and Creation columns are bound to their local-time members. After this,
        ' LastEdit's member starts with "LastModified" and matches the date test below.
        Dim col As Janus.Windows.GridEX.GridEXColumn = GridEX.RootTable.Columns("LastEdit")
        If Not col Is Nothing Then
            col.DataMember = "LastModifiedLocal"
        End If

        col = GridEX.RootTable.Columns("Creation")
        If Not col Is Nothing Then
            col.DataMember = "CreationLocal"
        End If

        CreateAuditColumns()

        ' DataMembers are compared case-insensitively, so a second column bound to "name" after
        ' one bound to "Name" counts as a duplicate and is removed. Columns with no DataMember are
        ' skipped and never removed.
        Dim foundValues As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)

        Dim removeList As New List(Of Janus.Windows.GridEX.GridEXColumn)

        ' Duplicates are collected first and removed after the loop, because removing inside this
        ' indexed loop would shift the later indexes.
        For i As Integer = 0 To Me.GridEX.RootTable.Columns.Count - 1
            Dim gridColumn As Janus.Windows.GridEX.GridEXColumn = Me.GridEX.RootTable.Columns(i)
            If Not String.IsNullOrEmpty(gridColumn.DataMember) Then
                If foundValues.Add(gridColumn.DataMember) Then
                    ' Date-like members (for example "DueDate" or "CreationLocal") and NoEdit
                    ' columns get a text-box editor, a combo filter and comparison by underlying
                    ' value.
                    If (gridColumn.DataMember.Contains("Date") OrElse gridColumn.DataMember.StartsWith("LastModified") OrElse gridColumn.DataMember.StartsWith("LastEdit") OrElse gridColumn.DataMember.StartsWith("Creation")) OrElse gridColumn.EditType = Janus.Windows.GridEX.EditType.NoEdit Then
                        'Possible leftover set by designer
                        gridColumn.EditType = Janus.Windows.GridEX.EditType.TextBox
                        gridColumn.FilterEditType = Janus.Windows.GridEX.FilterEditType.Combo
                        gridColumn.CompareTarget = Janus.Windows.GridEX.ColumnCompareTarget.Value
                    Else
                        ' Columns that show a dropdown or value list, with no custom comparer,
                        ' sort and filter by their displayed text instead.
                        If Not gridColumn.DropDown Is Nothing OrElse Not gridColumn.ValueList Is Nothing Then
                            If gridColumn.SortComparer Is Nothing Then
                                gridColumn.CompareTarget = Janus.Windows.GridEX.ColumnCompareTarget.Text
                            End If
                        End If
                    End If
                    ' Every column with a DataMember is forced to Bound, so the next check always
                    ' sees Bound and gives any untagged column FIELDTYPE_CORE.
                    If gridColumn.BoundMode <> Janus.Windows.GridEX.ColumnBoundMode.Bound Then
                        gridColumn.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Bound
                    End If
                    If gridColumn.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Bound AndAlso String.IsNullOrEmpty(CStr(gridColumn.Tag)) Then
                        gridColumn.Tag = FIELDTYPE_CORE
                    End If

                    ' A column with no caption, no key, and hidden from both the field chooser and
                    ' the row selector gets no filter editor.
                    If String.IsNullOrEmpty(gridColumn.Caption) _
                        AndAlso String.IsNullOrEmpty(gridColumn.Key) _
                        AndAlso gridColumn.ShowInFieldChooser = False _
                        AndAlso gridColumn.ShowRowSelector = False Then

                        gridColumn.FilterEditType = Janus.Windows.GridEX.FilterEditType.None
                    End If
                Else
                    removeList.Add(gridColumn)
                End If
            End If
        Next
        For Each remCol As Janus.Windows.GridEX.GridEXColumn In removeList
            Me.GridEX.RootTable.Columns.Remove(remCol)
        Next
    End Sub

    Protected Overrides Sub OnFolderViewChanged()
        ' The folder view names its layout. If the grid has no layout of that name, nothing
        ' changes.
        Dim aLayout As Janus.Windows.GridEX.GridEXLayout = Me.GridEX.FindLayout(Me.FolderView.LayoutName)
        If aLayout Is Nothing Then
            Exit Sub
        End If
        ' The switch happens only when the layout actually differs. Binding stays suspended while
        ' the layout and detail columns are rebuilt and the data source is attached, then the grid
        ' is refetched and the command states are refreshed.
        If Me.GridEX.CurrentLayout Is Nothing OrElse Me.GridEX.CurrentLayout.Key <> aLayout.Key Then
            Me.GridEX.SuspendBinding()
            Me.GridEX.CurrentLayout = aLayout
            UpdateDetails(True)
            aLayout.DataSource = Me.DataSource
            'Cause the details to be updated so that the DataMemeber is reset to the current object
            Me.GridEX.ResumeBinding()
            Me.GridEX.Refetch()
            EnableCommands()
        End If

    End Sub

    Private Sub UpdateDetails(ByVal withLoadSettings As Boolean)
        ' LoadSettings runs when the caller asks for it or when the detail columns changed, and
        ' always after the columns have been fixed up.
        Using EnterInitUi()
            Dim detailsChanged As Boolean = UpdateDetailColumns()
            UpdateDropDownColumns(False)
            UpdateTypesColumnName()
            FixColumns()
            If withLoadSettings OrElse detailsChanged Then
                LoadSettings()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Standard method to save the grid settings
    ''' </summary>
    Public Overrides Sub SaveSettings()
        ' The standard save is not forced, so it writes only when the current layout is the one
        ' last loaded.
        SaveSettings(False)


    End Sub

    Private Overloads Sub SaveSettings(ByVal force As Boolean)

        ' Saves made while settings are being applied, and saves with no current layout, are
        ' dropped.
        If Me.IsInitializing Then
            Exit Sub
        End If

        UpdateLayout()
        If Me.GridEX.CurrentLayout Is Nothing Then
            Exit Sub
        End If
        'Only save the settings when the this grid was actually loaded - or forced.
        If Not force Then
            ' Without force, nothing is written unless lastLayoutLoaded matches the current layout
            ' key. This keeps a layout that was never loaded from overwriting stored settings.
            If Me.lastLayoutLoaded Is Nothing OrElse Me.lastLayoutLoaded <> Me.GridEX.CurrentLayout.Key Then
                Exit Sub
            End If
        End If
        If force Then
            Me.lastLayoutLoaded = Me.GridEX.CurrentLayout.Key
        End If

        Dim propName As String = Me.GetType().FullName
        Dim lo As GridFormInfo
        ' Stored settings are keyed by this control's runtime type, so each derived grid view
        ' keeps its own record. The grid layout is merged in, and the panel visibility flags are
        ' copied.
        lo = GridFormInfo.Load(Me.GetType)

        lo.Layout.Merge(Me.GridEX)
        lo.ShowFilterEditor = Me.pnlFilter.Visible
        lo.ShowDetailsPanel = Me.ShowDetailsPanel
        lo.ShowTabsPanel = Me.ShowTabsPanel
        ' Passes the negation of _disallowSaveSettingsToDb to Save.
        lo.Save(Not _disallowSaveSettingsToDb)


    End Sub

    Public Overrides Sub OnCompleteLoad()
        ' The full settings load runs here, and LoadSettings only reloads the filter.
        LoadSettingsActual()
    End Sub

    Public Overrides Sub LoadSettings()
        ReloadFilter()
    End Sub

    Private Sub LoadSettingsActual()
        ' Nothing loads until the custom columns are loaded. If there is no current layout, the
        ' grid falls back to its first layout.
        If Me.customColumnsLoaded Then
            Using EnterInitUi()
                If Me.GridEX.CurrentLayout Is Nothing AndAlso Me.GridEX.Layouts.Count > 0 Then
                    Me.GridEX.LoadLayout(Me.GridEX.Layouts(0))
                End If

                If Not Me.GridEX.CurrentLayout Is Nothing Then
                    ' Recording the loaded key is what later allows non-forced SaveSettings calls
                    ' to write.
                    Me.lastLayoutLoaded = Me.GridEX.CurrentLayout.Key
                End If

                Dim formInfo As GridFormInfo = GridFormInfo.Load(Me.GetType)
                If Not formInfo Is Nothing Then

                    Try
                        ' IsInitializing makes any SaveSettings call reached while the layout is
                        ' applied exit early. A failure in Apply is swallowed and loading
                        ' continues, and the flag is cleared in every case.
                        Me.IsInitializing = True
                        formInfo.Layout.Apply(Me.GridEX)
                    Catch
                    Finally
                        Me.IsInitializing = False
                    End Try

                    Me.cmdFilter.IsChecked = formInfo.ShowFilterEditor
                    ShowDetailsPanel = formInfo.ShowDetailsPanel
                    ShowTabsPanel = formInfo.ShowTabsPanel
                    ' Applies the stored filter-panel state through the same path as the filter
                    ' command.
                    OnFilterCommand()
                Else
                    Me.cmdFilter.Checked = Janus.Windows.UI.InheritableBoolean.False

                End If

                FixColumns()
                ' In the single version, the AssignedTo and Owner columns are removed from the
                ' current table and recorded through AddRemovedColumn.
                If WellaBexApp.IsSingleVersion Then
                    Dim col As Janus.Windows.GridEX.GridEXColumn = GridEX.CurrentTable.Columns("AssignedTo")
                    If Not col Is Nothing Then
                        Me.GridEX.CurrentTable.Columns.Remove("AssignedTo")
                        AddRemovedColumn("AssignedTo")
                    End If
                    col = GridEX.CurrentTable.Columns("Owner")
                    If Not col Is Nothing Then
                        Me.GridEX.CurrentTable.Columns.Remove("Owner")
                        AddRemovedColumn("Owner")
                    End If

                End If

                ' On the first load only, an applied filter forces the filter panel open even if
                ' the stored settings had it hidden.
                If Not firstLoad Then
                    firstLoad = True
                    If Me.IsFilterApplied Then
                        cmdFilter.IsChecked = True
                        OnFilterCommand()
                    End If
                End If
            End Using

            WellaBexApp.MainForm.UpdateContentCaption()
        End If
    End Sub


#End Region

    Public Overrides ReadOnly Property StatusBarInfo() As String
        Get

            ' For example, 12345 records give "12,345 Items" and none gives "0 Items". The group
            ' separator follows the current culture.
            Return String.Format("{0:#,##0} Items", Me.GridEX.RecordCount)

        End Get
    End Property
    Private Sub GridEX_RowCountChanged(sender As Object, e As EventArgs) Handles GridEX.RowCountChanged
        Dim formClosing As Form = FindForm()
        ' Skips the correction while the control is not hosted in a form.
        If formClosing Is Nothing Then Return
        CorrectFilteredOutValues()
    End Sub
    ''' <summary>
    ''' Needed to shut of the currently visible record,
    '''  since the last change deleted that visible record
    '''  off of the current filter
    ''' </summary>
    Private Sub CorrectFilteredOutValues()
        Dim mainForm As MainForm = WellaBexApp.MainForm
        If mainForm Is Nothing Then Return
        ResetStatusBarInfo()
        Dim folder As ApplicationFolder = mainForm.CurrentFolder
        If folder Is Nothing Then Return
        Dim tabctl As DataTabsControl = folder.TabsControl()
        ' With no rows left, the binding position is moved to -1 unless it is already negative.
        ' The detail controls are then refreshed and the tab control's data source is cleared.
        If Me.GridEX.RowCount = 0 Then
            If Me.DataSource Is Nothing Then Return
            Dim bmb As BindingManagerBase = Me.BindingContext(Me.DataSource)
            If bmb.Position < 0 Then Return
            bmb.Position = -1
            WellaBexApp.MainForm.UpdateDetailControls()
            If Not tabctl Is Nothing Then
                tabctl.DataSource = Nothing
            End If
        Else
            ' Clamps the current row into range. For example, with 5 rows and Row 7 it becomes 4,
            ' and Row -1 becomes 0.
            If Me.GridEX.Row < 0 Then
                Me.GridEX.Row = 0
            ElseIf Me.GridEX.Row >= Me.GridEX.RowCount Then
                Me.GridEX.Row = Me.GridEX.RowCount - 1
            End If
            ' If the tab control's data source was cleared when the list emptied, it is restored
            ' from the current content view once rows appear again.
            If Not tabctl Is Nothing AndAlso tabctl.DataSource Is Nothing Then
                Dim ctlview As ContentViewControl = mainForm.CurrentContentView
                If Not ctlview Is Nothing Then tabctl.DataSource = ctlview.DataSource
            End If
        End If

    End Sub

End Class
