' Switches the main window's content view, keeps the folder's detail and tab panes bound to that
' view's current item, builds the navigator left-pane selectors, and runs full refreshes after
' login or customization changes. Assigning CurrentContentView retires the old view, merges the
' new view's commands and calls OnCurrentItemChanged, which shares the view's BindingContext and
' per-item DataSet with the detail and tab panes and watches the current item for property
' changes. LoadCurrentFolder clears the folder cache, shows the folder view, loads data only if
' showing it did not already do so, then CompleteLoad refreshes details and tabs. FullUpdate holds
' a database connection open while it clears caches, initializes or reloads the UI, and opens or
' closes navigator groups by module access.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Interfaces
Imports WellaBex.CommonData
Imports WellaBex.WinControls.JanusControls

Imports WellaBex.Services
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI
Imports Janus.Windows.EditControls

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl, INotificationService

#Region " ContentView "

    ''' <summary>
    ''' The setter acts only when a different instance is assigned, and runs the whole swap with
    ''' repainting of the content container disabled. The outgoing view is deactivated, saves its
    ''' selection, loses its merged commands and is hidden before the field changes. The incoming
    ''' view is then bound, shown and activated. Assigning Nothing just retires the old view and
    ''' leaves the container empty.
    ''' </summary>
    Public Property CurrentContentView() As ContentViewControl
        Get
            Return mCurrentContentView
        End Get
        Set(ByVal value As ContentViewControl)
            ' Reference comparison, so assigning the view that is already current does not run a
            ' deactivate/activate pair.
            If (Not mCurrentContentView Is value) Then
                Using UIUtils.DisableRepaint(uipContentContainer)


                    If (Not IsNothing(mCurrentContentView)) Then
                        ' Deactivation and saving the selection happen while the view is still
                        ' current and its commands are still merged.
                        mCurrentContentView.OnContentViewDeactivate()
                        mCurrentContentView.SaveSelected()

                        commandManager.UnmergeCommandManager()
                        mCurrentContentView.Visible = False
                        ' Detaches the outgoing view so its item changes no longer rebind the
                        ' detail and tab panes.
                        RemoveHandler mCurrentContentView.CurrentItemChanged, AddressOf CurrentItemChanged
                    End If

                    ' The field is set before UpdateContentCaption so the caption reflects the
                    ' incoming view.
                    mCurrentContentView = value
                    UpdateContentCaption()

                    If (Not IsNothing(mCurrentContentView)) Then
                        ' A view is parented and registered with VisualStyleManager only the first
                        ' time it is shown. Later activations reuse the existing child and only
                        ' toggle Visible.
                        If (mCurrentContentView.Parent IsNot uipContentContainer) Then
                            mCurrentContentView.Dock = DockStyle.Fill
                            mCurrentContentView.Bounds = uipContentContainer.ClientRectangle
                            uipContentContainer.Controls.Add(mCurrentContentView)
                            VisualStyleManager.AddControl(mCurrentContentView, True)
                        End If

                        ' Views without their own command manager are shown without merging
                        ' anything.
                        If (Not IsNothing(mCurrentContentView.ControlCommandManager)) Then
                            commandManager.MergeCommandManager(mCurrentContentView.ControlCommandManager)

                        End If

                        mCurrentContentView.Visible = True

                        ' Binding the panes to the new view's current item comes before
                        ' OnContentViewActivate, so the panes already match the view when it is
                        ' told it is active.
                        OnCurrentItemChanged()
                        mCurrentContentView.OnContentViewActivate()
                    End If

                    ' Command state is not refreshed while the application is shutting down.
                    If Not WellaBexApp.IsShuttingDown Then EnableCommands()

                End Using


            End If
        End Set
    End Property


    ''' <summary>
    ''' The detail pane belongs to the current folder, not to the content view; Nothing when no
    ''' folder is selected.
    ''' </summary>
    Public ReadOnly Property CurrentDetailView() As DetailControl
        Get
            If CurrentFolder IsNot Nothing Then
                Return CurrentFolder.DetailControl()
            End If
            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Same lookup as CurrentDetailView, for the folder's tab pane.
    ''' </summary>
    Public ReadOnly Property CurrentTabsView() As DataTabsControl
        Get
            If CurrentFolder IsNot Nothing Then
                Return CurrentFolder.TabsControl()
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Holds the current item only when it implements INotifyPropertyChanged. Because it is
    ''' WithEvents, each assignment moves the PropertyChanged subscription to the new item, and
    ''' Nothing drops it.
    ''' </summary>
    Private WithEvents currentItemNotifyChanged As System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Rebinds the detail and tab panes to the current view's item, then starts watching that item
    ''' for property changes. Each binding step runs inside a named timing scope with a 2 ms
    ''' threshold. With no content view the detail pane is hidden instead. Commands are re-enabled
    ''' in both cases.
    ''' </summary>
    Private Sub OnCurrentItemChanged()
        If Not IsNothing(CurrentContentView) Then
            Dim detailView As DetailControl = CurrentDetailView
            Dim currentItemDataSet = CurrentContentView.CurrentItemDataSet
            Dim currentItem
            Using GCF.LogService.GetInstrumentation(TimeSpan.FromMilliseconds(2), True, "MainForm_OnCurrentItemChanged_BindDetailView")
                If Not detailView Is Nothing Then

                    ' When the view exposes a per-item DataSet, the detail pane is bound to it
                    ' directly. Otherwise the pane keeps its existing DataSource and follows the
                    ' current row only through the shared BindingContext set below.
                    If Not currentItemDataSet Is Nothing Then
                        Using GCF.LogService.GetInstrumentation(TimeSpan.FromMilliseconds(2), False, "MainForm_OnCurrentItemChanged_BindDetailView_directSet")
                            detailView.DataSource = currentItemDataSet
                        End Using

                    End If

                    detailView.Visible = True

                    Using GCF.LogService.GetInstrumentation(TimeSpan.FromMilliseconds(2), False, "MainForm_OnCurrentItemChanged_BindDetailView_BindingContext")
                        ' Sharing the content view's BindingContext keeps the detail controls on
                        ' the same position as the view. The reference check skips reassigning a
                        ' context that is already shared.
                        If Not detailView.BindingContext Is CurrentContentView.BindingContext Then
                            detailView.BindingContext = CurrentContentView.BindingContext
                        End If
                    End Using

                End If
            End Using

            Using GCF.LogService.GetInstrumentation(New InstrumentationParameters With {.IgnoreBelowThreshold = True, .MinThreshold = TimeSpan.FromMilliseconds(2)}, "MainForm_OnCurrentItemChanged_BindTabView")
                Dim tabsView As DataTabsControl = CurrentTabsView
                If Not tabsView Is Nothing Then

                    ' The tab pane also shares the view's BindingContext, so its bindings follow
                    ' the same current row.
                    If Not tabsView.BindingContext Is CurrentContentView.BindingContext Then
                        tabsView.BindingContext = CurrentContentView.BindingContext
                    End If

                    currentItem = CurrentContentView.CurrentItem

                    ' With a DataSet, the tabs bind to it. Otherwise they receive the current item
                    ' as IHasId, which is Nothing when the item does not implement that interface.
                    If Not currentItemDataSet Is Nothing Then
                        tabsView.DataSource = currentItemDataSet

                    Else
                        tabsView.OnRecordChanged(TryCast(currentItem, IHasId))

                    End If

                    ' Custom tabs are bound after the data source or record is set, so they see
                    ' the new item.
                    tabsView.BindCustomTabs()
                End If
            End Using

            ' Read again here because the earlier read happens only inside the tab branch. This
            ' way the item is watched even when the folder has no tab pane.
            currentItem = CurrentContentView.CurrentItem
            If TypeOf currentItem Is System.ComponentModel.INotifyPropertyChanged Then
                currentItemNotifyChanged = DirectCast(currentItem, System.ComponentModel.INotifyPropertyChanged)
            Else
                currentItemNotifyChanged = Nothing
            End If
        Else
            ' With no content view there is nothing to show, so the folder's detail pane is
            ' hidden.
            If Not CurrentDetailView Is Nothing Then
                CurrentDetailView.Visible = False
            End If

        End If

        EnableCommands()

    End Sub

    ''' <summary>
    ''' Runs whenever the current view reports a new current item, for example when the user moves
    ''' to another row.
    ''' </summary>
    Private Sub CurrentItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mCurrentContentView.CurrentItemChanged
        OnCurrentItemChanged()

    End Sub

    ''' <summary>
    ''' An edit to a property of the watched item refreshes the bindings of the folder's content
    ''' view and detail control, then the save button state. It expects a current folder to be set
    ''' while an item is being watched.
    ''' </summary>
    Private Sub CurrentItemPropertyChanged(ByVal sender As Object,
        ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles currentItemNotifyChanged.PropertyChanged

        If CurrentFolder.CurrentContentView IsNot Nothing Then
            CurrentFolder.CurrentContentView.UpdateBindings()
        End If

        If mCurrentFolder.DetailControl() IsNot Nothing Then
            mCurrentFolder.DetailControl().UpdateBindings()
        End If

        UpdateSaveButton()

    End Sub

#End Region
#Region " User Control "

    ''' <summary>
    ''' Activities user selector, created once and then reused in the activities left pane.
    ''' </summary>
    Private WithEvents _activitiesUserControl As UsersControl

    ''' <summary>
    ''' Creates the selector and hooks its user change on the first call only. It is shown only on
    ''' the Activities folder, outside the single version, when the available-users list is Nothing
    ''' or has more than one entry. For example, one available user hides it and three users show
    ''' it. When no folder is current, visibility is left unchanged; docking is set on every call.
    ''' </summary>
    Private Sub InitUserControl()
        If _activitiesUserControl Is Nothing Then
            _activitiesUserControl = New UsersControl
            AddHandler _activitiesUserControl.UsersComboBox1.SelectedUserIdChanged, AddressOf UserChanged
        End If

        If CurrentFolder IsNot Nothing Then
            Dim isVisible As Boolean = False
            If CurrentFolder.FolderName = "Activities" AndAlso Not WellaBexApp.IsSingleVersion Then
                Dim visibleUsers = ConnectionManager.GetAvailableUsers

                If visibleUsers Is Nothing OrElse visibleUsers.Count > 1 Then isVisible = True
            End If

            _activitiesUserControl.Visible = isVisible
            _activitiesUserControlVisible = isVisible
        End If
        _activitiesUserControl.Dock = DockStyle.Top
    End Sub

    ''' <summary>
    ''' Reloading is suppressed while a first-load FullUpdate is running, so user selections made
    ''' during startup do not start extra loads.
    ''' </summary>
    Private Sub UserChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not _isFirstLoad Then
            LoadCurrentFolder()
        End If
    End Sub

#Region " Panel Selection Change "

#Region " Secondary Panel Selection Change "
    ''' <summary>
    ''' Resolves the left pane for the selected navigator panel. Sales has no pane and loads its
    ''' folder directly. Folders with multiple subfolders get an open pane. Folders with more than
    ''' one view get a view combo, plus a user selector for Activities or a stage selector for
    ''' Opportunities. Any other pane is closed. The folder view is shown in every case.
    ''' </summary>
    Private Sub SetViews()

        Dim mView As FolderView
        Dim leftPane As UIPanel = Nothing

        If uipNavigator.SelectedPanel Is uipAccounts Then
            leftPane = uipAccountFolderView

        ElseIf uipNavigator.SelectedPanel Is uipContacts Then
            leftPane = uipContactFolderView

        ElseIf uipNavigator.SelectedPanel Is uipOpportunities Then
            leftPane = uipOpportunitiesFolderView

        ElseIf uipNavigator.SelectedPanel Is uipQuotations Then
            leftPane = uipQuotationsFolderView

        ElseIf uipNavigator.SelectedPanel Is uipActivities Then
            leftPane = uipActivitiesFolderView

        ElseIf uipNavigator.SelectedPanel Is uipSales Then
            ' Sales leaves leftPane as Nothing, so the pane handling below is skipped.
            LoadCurrentFolder()

        End If

        If leftPane IsNot Nothing Then

            ' Multiple-folder support takes precedence: the pane is opened without building or
            ' refilling a view combo.
            If mCurrentFolder.Supports(FolderFeatures.MultipleFolders) Then
                leftPane.Closed = False

            ElseIf mCurrentFolder.Supports(FolderFeatures.MultipleViews) AndAlso mCurrentFolder.Views.Count > 1 Then

                With leftPane.InnerContainer
                    Dim cmb As UIComboBox = Nothing

                    ' Finds an existing view combo by its "ViewOption" tag, so repeated calls
                    ' reuse one combo per pane.
                    For Each c As Control In .Controls
                        If CStr(c.Tag) = "ViewOption" Then
                            cmb = CType(c, UIComboBox)
                            Exit For
                        End If
                    Next

                    If cmb Is Nothing Then
                        cmb = New UIComboBox()
                        cmb.Height = (Me.Font.Height + 4)
                        cmb.Padding = New Padding(3)
                        cmb.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
                        cmb.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                        cmb.UseThemes = True
                        cmb.Dock = DockStyle.Top
                        cmb.Tag = "ViewOption"
                        ' The handler is attached only when the combo is created, so a reused
                        ' combo is never hooked twice.
                        AddHandler cmb.SelectedItemChanged, AddressOf ViewOption_CheckedChanged

                        .Controls.Add(cmb)
                    End If

                    ' The items are rebuilt on every call so the list matches the folder's current
                    ' views.
                    cmb.Items.Clear()

                    If leftPane Is uipActivitiesFolderView Then

                        If _activitiesUserControl Is Nothing Then
                            InitUserControl()
                        End If

                        ' The user selector is added to the activities pane only once.
                        ' AutoChangeValue on the date filter is set at that moment from whether
                        ' the tasks data provider is LINQ-based.
                        If Not .Controls.Contains(_activitiesUserControl) Then
                            .Controls.Add(_activitiesUserControl)

                            'repaint issues with reversing checkboxes
                            ActivityDateFilter.AutoChangeValue = WellaBexApp.RootFolder.TasksFolder.DataProvider.IsLinq
                        End If

                        _activitiesUserControl.InnerCombo.ShowIncludeAllSelector = True
                        ' Activities managers can pick any user; others are limited to their own
                        ' scope. The list is then refilled and the logged-in user is selected.
                        If WellaBexApp.IsActivitiesManager Then
                            _activitiesUserControl.InnerCombo.ShowUsersMode = ShowUsersMode.Everyone
                        Else
                            _activitiesUserControl.InnerCombo.ShowUsersMode = ShowUsersMode.MyScope
                        End If

                        _activitiesUserControl.InnerCombo.FillObjects()
                        _activitiesUserControl.UsersComboBox1.SelectedUserId = Settings.UserId

                    End If

                    ' Reuses the pane's SalesStagesComboBox, found by type, or creates it.
                    ' BringToFront makes WinForms dock it after the other top-docked controls, so
                    ' it appears below them.
                    If leftPane Is uipOpportunitiesFolderView Then
                        Dim box As SalesStagesComboBox = Nothing
                        For Each c In .Controls
                            If TypeOf c Is SalesStagesComboBox Then
                                box = DirectCast(c, SalesStagesComboBox)
                                Exit For
                            End If
                        Next
                        If box Is Nothing Then
                            box = New SalesStagesComboBox
                            box.Dock = DockStyle.Top
                            box.Height = Me.Font.Height + 4
                            box.Padding = New Padding(3)
                            box.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                            box.Combo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
                            box.Combo.UseThemes = False
                            .Controls.Add(box)
                            box.BringToFront()
                        End If
                        ' Rebound on every call and stored in OppViewSalesStagesComboBox, which
                        ' GetOppFolderArgs and UpdateLeftPaneCombos read.
                        box.Rebind(True)
                        OppViewSalesStagesComboBox = box
                    End If

                    ' Views are added from the last index to the first, so views A, B, C are
                    ' listed as C, B, A. The entry for the folder's current view is selected.
                    For currentindex As Int32 = mCurrentFolder.Views.Count - 1 To 0 Step -1
                        mView = mCurrentFolder.Views(currentindex)
                        Dim item = cmb.Items.Add(mView.ViewName, mView)

                        If mView Is mCurrentFolder.CurrentView Then
                            cmb.SelectedItem = item
                        End If
                    Next

                End With
                leftPane.Closed = False
            Else
                leftPane.Closed = True
            End If

            ' Registered with the visual style manager on each call, whether the pane was opened
            ' or closed.
            VisualStyleManager.AddControl(leftPane, True)
        End If

        ShowCurrentFolderView(True, False)
    End Sub

    Private WithEvents OppViewSalesStagesComboBox As SalesStagesComboBox


    ''' <summary>
    ''' The selected item's value is the FolderView stored when the combo was filled. It becomes the
    ''' folder's current view, and layout is suspended while the view is re-shown.
    ''' </summary>
    Private Sub ViewOption_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim mf As FolderView

        Me.SuspendLayout()

        Dim combo As UIComboBox = DirectCast(sender, UIComboBox)
        Dim selectedItem As UIComboBoxItem = combo.SelectedItem
        If selectedItem IsNot Nothing Then

            'Determine which ContentView corresponds to the selected View Option

            mf = CType(selectedItem.Value, FolderView)

            'Set the ContentView's FolderView, and load data

            mCurrentFolder.CurrentView = mf

            ' Only these four folder names reload data on a view change. Other multi-view folders
            ' are only re-shown.
            If mCurrentFolder.FolderName = "Opportunities" Then
                LoadCurrentFolder()

            ElseIf mCurrentFolder.FolderName = "Quotations" Then
                LoadCurrentFolder()

            ElseIf mCurrentFolder.FolderName = "Activities" Then
                LoadCurrentFolder()

            ElseIf mCurrentFolder.FolderName = "Action Plans" Then
                LoadCurrentFolder()

            End If

            ShowCurrentFolderView(True, False)
        End If

        Me.ResumeLayout()

    End Sub

#End Region
#Region " Primary Panel Selection Change "

    ''' <summary>
    ''' Moves the tree to the row bound to the given folder. When the folder has no row, the tree
    ''' position is unchanged.
    ''' </summary>
    Private Sub SelectFolderInTree(ByVal tree As GridEX, ByVal folder As ApplicationFolder)
        Dim folderRow As GridEXRow = tree.GetRow(folder)

        If folderRow IsNot Nothing Then
            tree.MoveTo(folderRow)
        End If
    End Sub

    ''' <summary>
    ''' Only the activities panel has a folder tree; every other panel returns Nothing.
    ''' </summary>
    Private Function PanelTree(ByVal panel As UIPanelBase) As GridEX
        Dim panelName As String = panel.Name

        If panelName = uipActivities.Name Then
            Return treeActivities
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' With no row selected, this only picks a starting row and returns without setting a folder.
    ''' It chooses row 1 when there are at least two rows, otherwise row 0. For example, RowCount 1
    ''' gives Min(1, 0) = 0, and RowCount 5 gives 1. With a row selected, its folder becomes current
    ''' and its view gets the folder's data provider. If the row has no folder, the contacts folder
    ''' is used.
    ''' </summary>
    Private Sub OnActivitiesPanelSelected()
        If treeActivities.Row < 0 Then
            If treeActivities.RowCount >= 1 Then
                treeActivities.Row = Math.Min(1, treeActivities.RowCount - 1)
            End If
            Return
        End If

        Dim folder As ApplicationFolder = CType(treeActivities.GetRow.DataRow, ApplicationFolder)
        If folder IsNot Nothing Then
            CurrentFolder = folder
            folder.CurrentContentView.SetDataProvider(folder.DataProvider)

        Else
            folder = WellaBexApp.RootFolder.ContactsFolder
            CurrentFolder = folder
        End If

    End Sub

#End Region

#End Region
#Region " Tree Methods "

    ''' <summary>
    ''' Configures a GridEX as a read-only tree over folder objects. It has one image-and-text
    ''' "FolderName" column that expands into each folder's "Folders" children, with no headers,
    ''' grid lines or group box. A new root table replaces any existing layout.
    ''' </summary>
    Private Sub SetGridEXTreeProperties(ByVal grid As GridEX)
        grid.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        grid.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        grid.HideSelection = HideSelection.HighlightInactive
        grid.KeepRowSettings = True
        grid.RootTable = New GridEXTable

        grid.SelectOnExpand = True
        grid.ColumnAutoResize = True
        grid.GridLines = GridLines.None
        grid.GroupByBoxVisible = False
        grid.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.False
        grid.FocusStyle = FocusStyle.Solid

        With grid.RootTable
            .HierarchicalMode = HierarchicalMode.SelfReferencing

            Dim gridcol As GridEXColumn
            gridcol = .Columns.Add("FolderName", ColumnType.ImageAndText)
            gridcol.Selectable = False

            With .SelfReferencingSettings
                .ExpandColumn = gridcol
                .AutoSizeColumnOnExpand = True
                .ChildListMember = "Folders"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Leaving the current row first calls UpdateCurrentFolder(False). A False result cancels the
    ''' move, so the user stays on the current folder.
    ''' </summary>
    Private Sub tree_CurrentCellChanging(ByVal sender As Object, ByVal e As CurrentCellChangingEventArgs) Handles treeActivities.CurrentCellChanging
        If UpdateCurrentFolder(False) = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Ignores the change when the tree is not in the selected navigator panel. Otherwise the
    ''' folder bound to the new row becomes current.
    ''' </summary>
    Private Sub tree_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles treeActivities.CurrentCellChanged

        Dim tree As GridEX = CType(sender, GridEX)
        If Not uipNavigator.SelectedPanel.Contains(tree) Then Return

        Dim row As GridEXRow = tree.GetRow
        If row IsNot Nothing Then
            CurrentFolder = DirectCast(row.DataRow, ApplicationFolder)
        End If

    End Sub

    ''' <summary>
    ''' Sets each record row's icon from its folder's ImageIndex. Non-record rows, and tables
    ''' without the FolderName column, are left alone.
    ''' </summary>
    Private Sub tree_FormattingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs) Handles treeActivities.FormattingRow
        Const sImageIndexField As String = "FolderName"

        If e.Row.RowType = RowType.Record Then
            Dim folder As ApplicationFolder = CType(e.Row.DataRow, ApplicationFolder)

            If Not e.Row.Table.Columns.Contains("FolderName") Then Return

            e.Row.Cells(sImageIndexField).ImageIndex = folder.ImageIndex

        End If
    End Sub
#End Region

#Region " Load Folder Data "
    Public Sub LoadCurrentFolder()
        LoadCurrentFolder(listCrit:=Nothing)
    End Sub


    ''' <summary>
    ''' Re-entry guard: a call made while a guarded load is running returns at once. The flag is
    ''' cleared in Finally even if loading throws, and a forced garbage collection follows each
    ''' completed load. The Boolean overloads do not go through this guard.
    ''' </summary>
    Public Sub LoadCurrentFolder(ByVal listCrit)
        If isLoadingFolder Then Return

        isLoadingFolder = True
        Try
            LoadCurrentFolder(True, listCrit)
            GC.Collect()
        Finally
            isLoadingFolder = False
        End Try
    End Sub

    Public Function GetToolbarImage(ByVal key As String) As Image
        Return imgToolbars.Images(key)
    End Function

    Public Sub LoadCurrentFolder(ByVal reloadData As Boolean)
        LoadCurrentFolder(reloadData, Nothing)

    End Sub
    ''' <summary>
    ''' Runs inside the loading scope. It clears the folder's cache, commits the current folder,
    ''' shows its view, and loads data only when the show step has not already loaded this folder.
    ''' CompleteLoad then runs a second show pass and refreshes details and tabs.
    ''' </summary>
    Public Sub LoadCurrentFolder(ByVal reloadData As Boolean, ByVal listCrit As Object)

        Using CreateIsLoading()
            CurrentFolder.ClearCache()
            Dim view As ContentViewControl = CurrentContentView

            UpdateCurrentFolder(True)
            ' Cleared before ShowCurrentFolderView, so the check after it can tell whether that
            ' call set lastFolderLoaded to the current folder. If it did, LoadFolderPrivate is
            ' skipped rather than loading twice.
            lastFolderLoaded = Nothing

            ShowCurrentFolderView(True, False)
            If lastFolderLoaded IsNot CurrentFolder Then
                LoadFolderPrivate(CurrentFolder, reloadData, listCrit)
            End If
            CompleteLoad()
        End Using

    End Sub

    ''' <summary>
    ''' Builds the argument array: view name, the user id from UpdateForecastReturnUserId, and the
    ''' selected sales stage id. The stage selector must already have been built by SetViews.
    ''' </summary>
    Private Function GetOppFolderArgs(ByVal viewName As String)
        Dim userId As Guid = UpdateForecastReturnUserId()
        Return New Object() {viewName, userId, OppViewSalesStagesComboBox.SelectedId}
    End Function

    Public Sub CompleteLoad()
        ShowCurrentFolderView(False, True)
        UpdateDetailControls()
        UpdateTabs()

    End Sub


#End Region


    ''' <summary>
    ''' The interface entry point always reloads the meetings folder as well.
    ''' </summary>
    Public Sub FullUpdate(ByVal mode As RefreshMode) Implements INotificationService.FullUpdate
        FullUpdate(mode, True)
    End Sub

    ''' <summary>
    ''' True only while a FullUpdate whose mode includes LoginOnly is running.
    ''' </summary>
    Public ReadOnly Property IsFirstLoad() As Boolean
        Get
            Return _isFirstLoad
        End Get
    End Property

    ''' <summary>
    ''' Customization-only refreshes leave the left-pane combos untouched. Otherwise the user list
    ''' is refilled with the logged-in user reselected, and the stage list is rebound. A combo that
    ''' has not been built yet is skipped.
    ''' </summary>
    Private Sub UpdateLeftPaneCombos(ByVal mode As RefreshMode)
        If mode <> RefreshMode.CustomizationsOnly Then
            If _activitiesUserControl IsNot Nothing Then
                _activitiesUserControl.UsersComboBox1.FillObjects()
                _activitiesUserControl.UsersComboBox1.SelectedUserId = Settings.UserId
            End If

            If OppViewSalesStagesComboBox IsNot Nothing Then
                OppViewSalesStagesComboBox.Rebind(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The notification is registered and returned for the caller to dispose, usually in a Using
    ''' block around the work it describes.
    ''' </summary>
    Public Function CreateStatusNotification(ByVal message As String) As System.IDisposable Implements INotificationService.CreateStatusNotification
        Dim notification = New DisposableNotification(message)
        RegisterObject(notification)

        Return notification
    End Function

    Public Sub FullUpdate(ByVal mode As RefreshMode, ByVal refreshMeetings As Boolean)
        ' A bit test, so any mode containing LoginOnly counts as a first load. Plugins are
        ' notified further down only when the mode is exactly LoginOnly.
        _isFirstLoad = (mode And RefreshMode.LoginOnly) = RefreshMode.LoginOnly

        'Make sure the app will not lock
        'it the Web Service is not responsive for a long period of time
        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
            Using splash As IDisposable = Nothing
                ' Repainting is suppressed only after the form has been initialized; VB's Using
                ' accepts Nothing and then disposes nothing.
                Using If(Not Me.initialized, Nothing, UIUtils.DisableRepaint(pnlBack, False, True, False))

                    ' Customization-only refreshes skip the database upgrade and the folder cache
                    ' cascade below.
                    If mode <> RefreshMode.CustomizationsOnly Then WellaBexApp.UpgradeDatabase(False)

                    WellaBexApp.UpdateServerUser()

                    If (mode And RefreshMode.LoginOnly) = RefreshMode.LoginOnly Then
                        Me.EnableView()
                        UpdateCommandVisibility()
                    End If

                    If mode = RefreshMode.LoginOnly Then
                        For Each plugin In GCF.ServiceMap.GetService(Of WellaBex.Plugins.IPluginManager).GetPlugins
                            ' Each plugin runs in its own Try, so a failing plugin is logged and
                            ' the rest are still notified.
                            Try
                                plugin.OnUserLoggedIn()
                            Catch ex As Exception
                                GCF.LogService.Log(ex, "OnUserLoggedIn")
                            End Try
                        Next
                    End If

                    If (mode <> RefreshMode.CustomizationsOnly) Then
                        WellaBexApp.RootFolder.ClearCacheCascade()
                    End If

                    GlobalCache.ClearCache()

                    ' Without a connection, the Return leaves the whole Sub. The Using scopes are
                    ' disposed, but pnlBack, the attachment check and the reset of _isFirstLoad
                    ' are skipped.
                    If Not ConnectionManager.IsConnection Then
                        Return
                    End If

                    ' Culture format, cached objects, user fields and the global cache are all
                    ' reset before the lookups below are refreshed.
                    CurrencyFormat.DefaultCurrency.SetUiCultureFormat()

                    ConnectionManager.ClearCacheObjects()
                    UserFieldsHelper.RefreshUserFields()
                    GlobalCache.Instance.Initialize()

                    Using CreateStatusNotification("Initializing")

                        ' Business snapshots for the given mode are ensured while a wait indicator
                        ' is shown.
                        ActionHelper.ShowWaitAndRun("Creating extension tables", Me,
                             Sub()
                                 ConnectionManager.EnsureBusinessSnapshots(mode)
                             End Sub)

                        accountLookup.UpdateLookup()
                        contactLookup.UpdateLookup()
                        saleLookup.UpdateLookup()
                        leadLookup.UpdateLookup()
                        dashLookup.UpdateLookup()

                        ' On the first pass, the visual and non-visual setup and the folder
                        ' controls run only if InitializeView marks the form initialized. The
                        ' combos, folder view, details and tabs are refreshed either way.
                        If Not initialized Then
                            Using UIUtils.DisableRepaint(pnlBack)
                                InitializeView()
                                If initialized Then
                                    DoVisualInitialization()
                                    DoNonVisialInitialization()
                                    WellaBexApp.RootFolder.InitializeAllFolderControls()
                                End If

                                UpdateLeftPaneCombos(mode)
                                ShowCurrentFolderView(True, False)
                                UpdateDetailControls()
                                UpdateTabs()
                            End Using
                        Else

                            ' On later passes, the existing UI is kept and the current folder is
                            ' reloaded. Unless only customizations changed, the view's data
                            ' provider is dropped before the reload.
                            InitUserControl()

                            UpdateLeftPaneCombos(mode)

                            Dim ac As ApplicationFolder = CurrentFolder
                            If ac IsNot Nothing Then
                                ac.ClearCache()
                            End If

                            Dim view As ContentViewControl = CurrentContentView
                            If mode <> RefreshMode.CustomizationsOnly Then
                                If view IsNot Nothing Then
                                    view.SetDataProvider(Nothing)
                                End If
                                UpdateDetailControls()
                            End If

                            ' Goes through the guarded overload, so this does nothing if a folder
                            ' load is already running.
                            LoadCurrentFolder()

                            'BUG FIX: Whenever the Garden was on any folder,
                            'And you did a full refresh, it would basically
                            'freeze for a really long period of time
                            ac = CurrentFolder
                            Dim meeting = WellaBexApp.RootFolder.MeetingsFolder

                            ' Meetings are reloaded separately only when they are not the current
                            ' folder; when they are, the load above has already reloaded them.
                            If ac IsNot meeting AndAlso meeting IsNot Nothing Then

                                If refreshMeetings Then
                                    meeting.Load(False)
                                End If
                            End If

                            UpdateDetailControls()
                        End If

                        ' Each navigator group is closed unless the user has read access to its
                        ' module.
                        uipAccounts.Closed = Not Settings.HasAccessToModule(ObjectTypeID.AccountID, True, AccessPermissionLevels.Read)
                        uipContacts.Closed = Not Settings.HasAccessToModule(ObjectTypeID.ContactID, True, AccessPermissionLevels.Read)
                        uipOpportunities.Closed = Not Settings.HasAccessToModule(ObjectTypeID.OpportunityID, True, AccessPermissionLevels.Read)
                        uipQuotations.Closed = Not Settings.HasAccessToModule(ObjectTypeID.QuotationID, True, AccessPermissionLevels.Read)
                        uipSales.Closed = Not Settings.HasAccessToModule(ObjectTypeID.SaleID, True, AccessPermissionLevels.Read)
                        uipActivities.Closed = Not Settings.HasAccessToModule(ObjectTypeID.TaskID, True, AccessPermissionLevels.Read)
                        uipMeetings.Closed = Not Settings.HasAccessToModule(ObjectTypeID.CalendarID, True, AccessPermissionLevels.Read)
                        uipDashboards.Closed = Not Settings.HasAccessToModule(ObjectTypeID.DashboardID, True, AccessPermissionLevels.Read)
                        uipLeads.Closed = Not Settings.HasAccessToModule(ObjectTypeID.LeadID, True, AccessPermissionLevels.Read)

                        ' Cases is always hidden. Campaigns is hidden when unsupported and
                        ' otherwise follows read access.
                        HideGroup(uipCases)

                        If Not Campaigns.Supported Then
                            HideGroup(uipCampaigns)
                        Else
                            uipCampaigns.Closed = Not Settings.HasAccessToModule(ObjectTypeID.CampaignID, True, AccessPermissionLevels.Read)
                        End If

                        UpdateLookups()

                    End Using

                End Using

                ' Runs after repainting is re-enabled but while the connection lock is still held.
                UpdateBackColor()

            End Using
        End Using

        ' The back panel is shown only after the connection lock is released.
        pnlBack.Visible = True

        If Me._isFirstLoad Then
            ' On first load, leftover files in the attachments temp folder prompt an upload. A
            ' background deletion check is then queued on the thread pool. Any exception here, for
            ' example a missing temp directory, is logged and not rethrown.
            Try
                Dim tempFolder = AttachmentsHelper.GetTempFolder

                If Not String.IsNullOrEmpty(tempFolder) AndAlso
                        IO.Directory.GetFiles(tempFolder).Length > 0 Then


                    ShowUploadAttachments(False)
                End If

                Threading.ThreadPool.QueueUserWorkItem(AddressOf CheckAndDeleteAttachments)

            Catch ex As Exception
                GCF.LogService.Log(ex, "")
            End Try
        End If

        ' Cleared at the end of every pass that reaches this point, so later user changes reload
        ' the folder again.
        _isFirstLoad = False
    End Sub

#End Region

End Class
