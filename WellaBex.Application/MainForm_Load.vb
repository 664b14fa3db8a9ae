' Builds and drives the main window's folder navigation: it switches the current application
' folder, loads that folder's data through saved or folder-specific criteria, and places the
' folder's content view, details panel and tabs panel. It also rebuilds the "New item" menu and
' sets which commands are visible or enabled. Most switches follow one path: SetCurrentFolder
' refreshes panels and views, LoadFolderPrivate loads data unless it is cached, and EnableCommands
' updates the command state. A shared loading helper marks the outermost operation so that
' IsLoading reports work in progress. ShowCurrentFolderView and ResetStatusBarInfo keep the bound
' content view, its detail and tab controls, and the status bar in step.
Imports System.Text

Imports Janus.Windows.Ribbon
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.UI.CommandBars

Imports WellaBex.LocalDb

Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Sales

Imports WellaBex.WinControls.DevExpress.v13_2

Imports System.Data.Linq
Imports WellaBex.BusinessLayer.Reports
Imports WellaBex.Services

Imports WellaBex.WinControls
Imports WellaBex.Excel.Reporting
Imports DevExpress.XtraScheduler
Imports WellaBex.WinControls.Integration
Imports WellaBex.WinControls.JanusControls


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl, INotificationService


#Region " CONSTRUCTION AND LOADING "

    ''' <summary>
    ''' True while a LoadingHelper from CreateIsLoading is stored in _isLoading.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return _isLoading IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the outermost caller gets a helper back. Nested calls get Nothing, which a Using block
    ''' accepts without calling Dispose. The stored helper holds a reference to this form.
    ''' </summary>
    Private Function CreateIsLoading() As IDisposable
        If _isLoading Is Nothing Then
            Dim value As LoadingHelper = New LoadingHelper
            value.m = Me
            _isLoading = value
            Return value
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Each time, the menu is rebuilt in a fixed order: the five main folders, a separator, the
    ''' activity subfolders that allow new items, a separator, Meetings, a separator, and Leads.
    ''' </summary>
    Private Sub CreateAddNewCommands()
        ' Click handlers are detached before the old commands are cleared, so a discarded command
        ' no longer points to this form's dispatcher.
        For Each existingCmds In cmdNewItem.Commands
            If TypeOf existingCmds Is UICommand Then
                RemoveHandler DirectCast(existingCmds, UICommand).Click, AddressOf DynamicCommandDispatcher
            End If
        Next
        UIUtils.ClearCommands(cmdNewItem.Commands)

        CreateAddNewCommand(WellaBexApp.RootFolder.AccountsFolder)
        CreateAddNewCommand(WellaBexApp.RootFolder.ContactsFolder)
        CreateAddNewCommand(WellaBexApp.RootFolder.OpportunitiesFolder)
        CreateAddNewCommand(WellaBexApp.RootFolder.QuotationsFolder)
        CreateAddNewCommand(WellaBexApp.RootFolder.SalesFolder)
        cmdNewItem.Commands.AddSeparator()
        CreateAddNewCommands(WellaBexApp.RootFolder.ActivitiesFolder)
        cmdNewItem.Commands.AddSeparator()
        CreateAddNewCommand(WellaBexApp.RootFolder.MeetingsFolder)
        cmdNewItem.Commands.AddSeparator()
        CreateAddNewCommand(WellaBexApp.RootFolder.LeadsFolder)
    End Sub

    ''' <summary>
    ''' Only the direct subfolders are visited. Those without the NewItem feature get no menu entry.
    ''' </summary>
    Private Sub CreateAddNewCommands(ByVal folder As ApplicationFolder)
        For Each subFolder As ApplicationFolder In folder.Folders
            If subFolder.Supports(FolderFeatures.NewItem) Then
                CreateAddNewCommand(subFolder)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disabled folders are skipped. For a folder named "Contacts", the key is "cmdAddContacts" and
    ''' the text is "New " plus the folder's ItemName.
    ''' </summary>
    Private Sub CreateAddNewCommand(ByVal folder As ApplicationFolder)
        If folder.Enabled Then
            Dim subCommand As New UICommand("cmdAdd" & folder.FolderName)

            subCommand.Text = "New " & folder.ItemName
            subCommand.ImageIndex = folder.ItemImageIndex
            ' AddNewClick reads the folder name from this Tag to find the target folder again.
            subCommand.Tag = folder.FolderName

            AddHandler subCommand.Click, AddressOf DynamicCommandDispatcher
            cmdNewItem.Commands.Add(subCommand)
        End If
    End Sub

    ''' <summary>
    ''' Adds an item only when the tagged folder still exists and the user has AddNew permission.
    ''' Refreshing happens only when AddNew returns True.
    ''' </summary>
    Private Sub AddNewClick(ByVal sender As System.Object, ByVal e As CommandEventArgs)

        Dim folderName As String = CStr(e.Command.Tag)
        Dim chosenFolder As ApplicationFolder = WellaBexApp.RootFolder.Find(folderName)

        If chosenFolder IsNot Nothing Then
            If WellaBexApp.HasAccessToModule(chosenFolder.ObjectTypeID, AccessPermissionLevels.AddNew) Then
                If chosenFolder.AddNew(Me) Then
                    ' The current folder is skipped here. Folders whose data object was never
                    ' loaded are also skipped, so nothing is fetched just for this refresh.
                    If chosenFolder IsNot Me.CurrentFolder AndAlso chosenFolder.DataProvider.DataObject IsNot Nothing Then
                        chosenFolder.UpdateData()
                    End If
                    If Me.CurrentContentView IsNot Nothing Then
                        Me.CurrentContentView.UpdateDropDownColumns(True)
                    End If
                    ' A new item created from the Calendar folder also changes the activities tab,
                    ' so that tab is refreshed explicitly.
                    If folderName = "Calendar" Then
                        WellaBexApp.MainForm.UpdateActivitiesTab()
                    End If

                End If
            End If
        End If


    End Sub



    ''' <summary>
    ''' When set, changes made through the CurrentFolder property switch the folder without loading
    ''' its data.
    ''' </summary>
    Public Property CurrentFolderChangeNoLoad() As Boolean
        Get
            Return _CurrentFolderChangeNoLoad
        End Get
        Set(ByVal value As Boolean)
            _CurrentFolderChangeNoLoad = value
        End Set
    End Property


    Public Property CurrentFolder() As ApplicationFolder
        Get
            Return mCurrentFolder

        End Get
        Set(ByVal value As ApplicationFolder)
            ' Setting the property goes through SetCurrentFolder, using the no-load flag as it
            ' stands at that moment.
            SetCurrentFolder(value, CurrentFolderChangeNoLoad)

        End Set
    End Property



    ''' <summary>
    ''' Builds the activities search. The user list defaults to the signed-in user. It changes only
    ''' when the activities user control is visible and has a selection.
    ''' </summary>
    Friend Function GetArgForActivityFolder(ByVal folder As ApplicationFolder) As TaskSearchCriteria
        Dim activityUserIds() As Guid = {WellaBexApp.UserId}

        If _activitiesUserControl IsNot Nothing AndAlso _activitiesUserControlVisible Then
            If _activitiesUserControl.UsersComboBox1.SelectedIndex >= 0 Then
                Dim selUserId As Guid = _activitiesUserControl.UsersComboBox1.SelectedUserId

                ' If the selection is Guid.Empty and the user is not an activities manager, the
                ' search uses every user in the combo plus the connection's user. For example,
                ' listed users A and B give the set {A, B, connection user}, and the HashSet drops
                ' any duplicate.
                If selUserId = Guid.Empty AndAlso Not WellaBexApp.IsActivitiesManager Then
                    Dim myUserIds As New HashSet(Of Guid)
                    For Each selUser As Guid In _activitiesUserControl.GetAllUserIds
                        myUserIds.Add(selUser)
                    Next
                    myUserIds.Add(ConnectionManager.UserId)

                    activityUserIds = myUserIds.ToArray
                Else
                    ' Any other selection, or Guid.Empty for a manager, searches that single id.
                    activityUserIds = {selUserId}
                End If
            End If
        End If

        Return New TaskSearchCriteria() With {.ViewName = folder.CurrentView.ViewName,
                                              .UserIds = activityUserIds,
                                              .LayoutName = folder.CurrentView.LayoutName,
                                              .DateRangeMin = ActivityDateFilter.DateRangeMin,
                                              .DateRangeMax = ActivityDateFilter.DateRangeMax}
    End Function


    ''' <summary>
    ''' Loads with no explicit criteria, so the folder's saved criteria are used.
    ''' </summary>
    Private Sub LoadFolderPrivate(ByVal value As ApplicationFolder, ByVal reloadData As Boolean)
        LoadFolderPrivate(value, reloadData, Nothing)
    End Sub

    ''' <summary>
    ''' Loads a folder's list. It reuses cached data when possible, chooses folder-specific
    ''' criteria, falls back to default criteria if loading fails, and saves the criteria that were
    ''' used.
    ''' </summary>
    Private Sub LoadFolderPrivate(ByVal value As ApplicationFolder, ByVal reloadData As Boolean,
                                  ByVal objLookup As Object)

        lastFolderLoaded = value

        Dim sse As WellaBex.LocalDb.StateSerializerHelper = value.GetStateSerializer()

        If reloadData Then
            ' A forced reload first clears any applied list criteria.
            value.ListCritApply(Nothing)
        End If


        If objLookup Is Nothing Then
            ' With no criteria passed in, the folder's previously saved criteria are restored.
            objLookup = value.RestoreCriteria()
        End If


        ' Data is reused only when it is cached under the serializer key, no reload was asked for,
        ' and the folder is not invalidated. That branch only reads the folder's current content
        ' view and does not load or save criteria.
        If GlobalCache.Instance.IsLoaded(sse.Key) AndAlso Not reloadData AndAlso Not value.IsInvalidated Then
            Dim neededDummyValue As ContentViewControl = value.CurrentContentView
        Else
            Dim decisionCriteriaHavePriority As Boolean = False
            Select Case value.FolderName
                Case "Accounts"
                    ' When nothing is restored and automatic listing is not enabled in settings,
                    ' the criteria become an array holding Guid.Empty.
                    If objLookup Is Nothing AndAlso
                        Not My.Settings.AutoListAccountsResolved Then
                        objLookup = {Guid.Empty}
                    End If

                Case "Contacts"
                    If objLookup Is Nothing AndAlso
                        Not My.Settings.AutoListContactsResolved Then
                        objLookup = {Guid.Empty}
                    End If

                Case "Opportunities"
                    ' The forecast flag stays False while the opportunities folder loads. The
                    ' Select after the load sets it back to True, on both the cached and the
                    ' reload paths.
                    _updateFolderAfterForecastChanged = False

                    ' Opportunities and Activities always replace any restored criteria with
                    ' criteria built from the current view or the user selection.
                    objLookup = GetOppFolderArgs(value.CurrentView.ViewName)
                    decisionCriteriaHavePriority = True
                Case "Activities"
                    objLookup = GetArgForActivityFolder(value)


                Case "Quotations"
                    ' When called from SetCurrentFolder, CurrentFolder has already been switched
                    ' to value, so this is normally the quotations folder's own view name.
                    If Me.CurrentFolder IsNot Nothing AndAlso Me.CurrentFolder.CurrentView IsNot Nothing Then
                        objLookup = Me.CurrentFolder.CurrentView.ViewName
                    Else
                        objLookup = "All Quotations"
                    End If

                Case "Sales"
                    ' Sales criteria resolve their dates just before they are applied. Other
                    ' criteria types pass through unchanged.
                    If TypeOf objLookup Is FindSalesCriteria Then
                        Dim salesFolderLookup As FindSalesCriteria = DirectCast(objLookup, FindSalesCriteria)
                        salesFolderLookup.ResolveDate()
                        objLookup = salesFolderLookup
                    End If
            End Select

            Try
                ' The first attempt uses the chosen criteria. If it throws, the exception is
                ' logged and, when criteria were given, the load is retried once with default
                ' criteria.
                value.ListCritCreateAndApply(objLookup, True)
                value.Load()
            Catch ex As Exception

                GCF.LogService.LogWarningOnce(ex.ToString)

                If objLookup IsNot Nothing Then
                    ' Clearing objLookup means Nothing is saved below, so the failing criteria are
                    ' not restored the next time.
                    objLookup = Nothing
                    Try
                        value.ListCritCreateAndApply()
                        value.Load()
                    Catch ex2 As Exception
                        GCF.LogService.LogWarningOnce(ex2.ToString)
                    End Try
                End If
            Finally


            End Try
            Try
                ' The criteria actually used are stored under the serializer key. Failures while
                ' saving are ignored, so the loaded data still stands.
                sse.Save(objLookup)
            Catch ex3 As Exception

            End Try
            ' Once a load has been attempted, later calls can reuse the cache until something
            ' invalidates the folder again.
            value.IsInvalidated = False
        End If


        Select Case value.FolderName
            Case "Opportunities"
                _updateFolderAfterForecastChanged = True
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Does nothing when the folder is unchanged. Otherwise the UI is rebuilt for the new folder
    ''' before any data loads, and the detail controls and save button are updated last.
    ''' </summary>
    Public Sub SetCurrentFolder(ByVal value As ApplicationFolder, ByVal noLoad As Boolean)
        If mCurrentFolder IsNot value Then
            ' The helper is Nothing when a load is already running, so nested switches do not
            ' create a second loading marker.
            Using CreateIsLoading()
                ' isLoadingFolder covers only the panel and view setup, not the data load below.
                isLoadingFolder = True
                Me.mCurrentFolder = value
                OnCurrentFolderChanged()

                InitUserControl()
                SetViews()
                isLoadingFolder = False
                If value IsNot Nothing AndAlso Not noLoad Then
                    LoadFolderPrivate(value, False)
                End If

                UpdateDetailControls()
                UpdateSaveButton()

            End Using
        End If
    End Sub

    Public Sub UpdateCurrentBindings()
        If CurrentFolder IsNot Nothing AndAlso CurrentFolder.DetailControl IsNot Nothing Then
            CurrentFolder.DetailControl.UpdateBindings()
        End If
    End Sub


    ''' <summary>
    ''' Returns the folder's UpdateData result, or True when no folder is selected. The save button
    ''' is refreshed in both cases.
    ''' </summary>
    Public Function UpdateCurrentFolder(ByVal updateBindings As Boolean) As Boolean
        Using CreateIsLoading()
            Dim updateResult As Boolean
            If CurrentFolder IsNot Nothing Then
                updateResult = CurrentFolder.UpdateData()
            Else
                updateResult = True
            End If
            If updateBindings Then
                UpdateCurrentBindings()
            End If
            UpdateSaveButton()
            Return updateResult
        End Using
    End Function

    ''' <summary>
    ''' The caption is the folder name, unless the content view composes a non-empty custom caption
    ''' from that name.
    ''' </summary>
    Public Sub UpdateContentCaption()
        If Me.mCurrentFolder Is Nothing Then
            Return
        End If
        Dim strResult As String = Me.mCurrentFolder.FolderName
        If Me.mCurrentContentView IsNot Nothing Then
            Dim modSpec As String = Me.mCurrentContentView.ComposeCustomModuleCaption(strResult)
            If Not String.IsNullOrEmpty(modSpec) Then
                strResult = modSpec
            End If
        End If

        Me.uipContentGroup.Text = strResult
    End Sub


    ''' <summary>
    ''' Points the navigator, content caption, details host and tabs pager at the newly selected
    ''' folder. Commands are updated even when no folder is selected.
    ''' </summary>
    Private Sub OnCurrentFolderChanged()

        If Not IsNothing(mCurrentFolder) Then

            If mCurrentFolder.NavigatorPanel IsNot Nothing Then
                ' The navigator tree is synced only if the folder's navigator panel contains a
                ' grid tree.
                Dim gridTree As GridEX = PanelTree(mCurrentFolder.NavigatorPanel)
                If gridTree IsNot Nothing Then
                    SelectFolderInTree(gridTree, mCurrentFolder)
                End If
                uipNavigator.SelectedPanel = mCurrentFolder.NavigatorPanel
            End If

            uipContentGroup.ImageIndex = mCurrentFolder.ImageIndex

            UpdateContentCaption()

            SetViews()
            chkToggleShow.Visible = My.Settings.ShowCondensedDetailFields AndAlso CurrentContentView.ShowDetailsPanel

            ' Image and title are cleared first, so folders without a details panel leave no
            ' leftover header.
            uipContentDetails.ImageIndex = -1
            uipContentDetails.Text = ""
            If mCurrentFolder.Supports(FolderFeatures.DetailsPanel) Then
                VisualStyleManager.AddControl(mCurrentFolder.DetailControl(), True)
                UIUtils.ReplaceControl(uipContentDetailsContainer.Controls, mCurrentFolder.DetailControl())
                uipContentDetails.ImageIndex = mCurrentFolder.ItemImageIndex
                uipContentDetails.Text = String.Format("Current {0} Details", mCurrentFolder.ItemName)
            End If

            uipContentTabs.ImageIndex = -1
            uipContentTabs.Text = ""

            If mCurrentFolder.Supports(FolderFeatures.TabsPanel) Then
                ' The pager's minimum size comes from the tabs control's full size before the
                ' control is attached.
                tabsPager.MinSize = mCurrentFolder.TabsControl.FullSize
                VisualStyleManager.AddControl(mCurrentFolder.TabsControl, True)

                tabsPager.ChildControl = mCurrentFolder.TabsControl

                mCurrentFolder.TabsControl().Visible = True

                uipContentTabs.ImageIndex = mCurrentFolder.ItemImageIndex
                uipContentTabs.Text = String.Format("Current {0} Tabs", mCurrentFolder.ItemName)
            End If

            ' Meetings are refreshed each time the meetings folder is selected.
            If CurrentFolder Is WellaBexApp.RootFolder.MeetingsFolder Then
                WellaBexApp.RootFolder.RefreshMeetings()
            End If
        End If

        EnableCommands()

    End Sub

    ''' <summary>
    ''' The flag is applied only when masking enabledMode with it leaves enabledMode unchanged. For
    ''' example, passing EnableMode.Enabled sets IsEnabled, and passing EnableMode.Visible sets
    ''' IsVisible. Unknown command ids are ignored.
    ''' </summary>
    Private Sub SetCommandEnabled(ByVal cmdID As String, ByVal condition As Boolean, ByVal enabledMode As EnableMode)
        If commandManager.Commands.Contains(cmdID) Then
            Dim cmd As Janus.Windows.UI.CommandBars.UICommand = commandManager.Commands(cmdID)
            If (enabledMode And EnableMode.Enabled) = enabledMode Then
                cmd.IsEnabled = condition
            End If
            If (enabledMode And EnableMode.Visible) = enabledMode Then
                cmd.IsVisible = condition
            End If
        End If
    End Sub

    ''' <summary>
    ''' Visibility comes from the permission check, and the enabled state comes from prevCondition.
    ''' </summary>
    Private Sub SetCommandEnabled(ByVal cmdID As String, ByVal prevCondition As Boolean, ByVal condition As PermittedAction)
        SetCommandEnabled(cmdID, Settings.HasAccessToAction(condition), EnableMode.Visible)
        SetCommandEnabled(cmdID, prevCondition, EnableMode.Enabled)
    End Sub

    ''' <summary>
    ''' The command is visible only if every listed action is permitted. An empty or missing list
    ''' leaves it visible. The loop stops at the first denied action.
    ''' </summary>
    Private Sub SetCommandVisible(ByVal cmdID As String, ByVal ParamArray conditions() As PermittedAction)
        Dim enableCommand As Boolean = True

        If conditions IsNot Nothing Then
            For Each cond As PermittedAction In conditions
                If Not Settings.HasAccessToAction(cond) Then
                    enableCommand = False
                    Exit For
                End If
            Next
        End If

        SetCommandEnabled(cmdID, enableCommand, EnableMode.Visible)
    End Sub

    Private Sub SetCommandVisible(ByVal cmdID As String, ByVal condition As PermittedAction)
        SetCommandEnabled(cmdID, Settings.HasAccessToAction(condition), EnableMode.Visible)
    End Sub

    ''' <summary>
    ''' Sets print, pane, new, delete, open and edit commands from the current folder, the current
    ''' view and the user's permissions. The instrumentation parameters ask the log service to
    ''' ignore runs shorter than 5 ms.
    ''' </summary>
    Private Sub EnableCommands()
        Using instr As IInstrumentation = GCF.LogService.GetInstrumentation(New InstrumentationParameters With {.IgnoreBelowThreshold = True,
                                       .MinThreshold = TimeSpan.FromMilliseconds(5)}, "MainForm_EnableCommands")

            Dim printingAllowed As Boolean = mCurrentContentView IsNot Nothing AndAlso mCurrentContentView.Printable
            SetCommandEnabled("cmdPrint", printingAllowed, EnableMode.Enabled)
            SetCommandEnabled("cmdPrintPreview", printingAllowed, EnableMode.Enabled)

            ' The details pane toggle works only for folders with a details panel and a current
            ' view. Otherwise the pane is closed and the toggle is disabled.
            If CurrentFolder IsNot Nothing AndAlso
                mCurrentFolder.Supports(FolderFeatures.DetailsPanel) AndAlso
                CurrentContentView IsNot Nothing Then
                cmdViewDetailsPane.IsEnabled = True
                cmdViewDetailsPane.IsChecked = CurrentContentView.ShowDetailsPanel
                uipContentDetails.Closed = Not CurrentContentView.ShowDetailsPanel
            Else
                cmdViewDetailsPane.IsEnabled = False
                uipContentDetails.Closed = True
            End If

            If CurrentFolder IsNot Nothing AndAlso
                mCurrentFolder.Supports(FolderFeatures.TabsPanel) AndAlso
                CurrentContentView IsNot Nothing Then
                cmdViewTabsPane.IsEnabled = True
                cmdViewTabsPane.IsChecked = CurrentContentView.ShowTabsPanel
                uipContentTabs.Closed = Not CurrentContentView.ShowTabsPanel
            Else
                cmdViewTabsPane.IsEnabled = False
                uipContentTabs.Closed = True
            End If


            ' The New menu and each of its subcommands get the same enabled state: all on with
            ' AddNew permission and folder support, otherwise all off.
            If CurrentFolder IsNot Nothing AndAlso
                WellaBexApp.HasAccessToModule(CurrentFolder.ObjectTypeID, AccessPermissionLevels.AddNew) AndAlso
                CurrentFolder IsNot Nothing AndAlso
                CurrentFolder.AddNewSupported Then
                cmdNewItem.Enabled = Janus.Windows.UI.InheritableBoolean.True
                For Each cmd As UICommand In cmdNewItem.Commands
                    cmd.Enabled = Janus.Windows.UI.InheritableBoolean.True
                Next
            Else
                cmdNewItem.Enabled = Janus.Windows.UI.InheritableBoolean.False
                For Each cmd As UICommand In cmdNewItem.Commands
                    cmd.Enabled = Janus.Windows.UI.InheritableBoolean.False
                Next
            End If


            ' Delete is hidden when there is no view or the view does not support delete. When
            ' visible, it is enabled only if the default-mode delete check passes.
            If commandManager.Commands.Contains("cmdDelete") Then
                Dim cmd As Janus.Windows.UI.CommandBars.UICommand = commandManager.Commands("cmdDelete")
                If CurrentContentView Is Nothing Then
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.False
                ElseIf CurrentContentView.DeleteSupported Then
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.True
                    If CurrentContentView.CanDelete(CheckObjectStateMode.Default).OK Then
                        cmd.Enabled = Janus.Windows.UI.InheritableBoolean.True
                    Else
                        cmd.Enabled = Janus.Windows.UI.InheritableBoolean.False
                    End If
                Else
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.False
                End If
            End If

            If commandManager.Commands.Contains("cmdOpen") Then
                Dim cmd As Janus.Windows.UI.CommandBars.UICommand = commandManager.Commands("cmdOpen")
                If CurrentContentView Is Nothing Then
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.False
                ElseIf CurrentContentView.OpenSupported Then
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.True
                    If CurrentContentView.CanOpen Then
                        cmd.Enabled = Janus.Windows.UI.InheritableBoolean.True
                    Else
                        cmd.Enabled = Janus.Windows.UI.InheritableBoolean.False
                    End If
                Else
                    cmd.Visible = Janus.Windows.UI.InheritableBoolean.False
                End If
            End If

            ' Exit Sub ends the method once Edit is enabled. Edit is the last command handled, and
            ' the Using block still disposes the instrumentation.
            If commandManager.Commands.Contains("cmdEdit") Then
                If Not IsNothing(CurrentContentView) Then
                    If CurrentContentView.CanEdit(CheckObjectStateMode.Default).OK Then
                        commandManager.Commands("cmdEdit").Enabled = Janus.Windows.UI.InheritableBoolean.True
                        Exit Sub
                    End If
                End If
                commandManager.Commands("cmdEdit").Enabled = Janus.Windows.UI.InheritableBoolean.False
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Any toolbar command click reapplies the visual style to the whole form.
    ''' </summary>
    Private Sub tbStandard_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles tbStandard.CommandClick
        VisualStyleManager.AddControl(Me, True)
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)

    End Sub

#End Region


#Region " EVENT HANDLERS "

    ''' <summary>
    ''' Declared WithEvents, so Handles clauses attach to whichever view is stored here. Assigning a
    ''' new view moves those handlers to it.
    ''' </summary>
    Private WithEvents mCurrentContentView As ContentViewControl


    ''' <summary>
    ''' With bindOnly False, shows the folder's current content view and attaches the date selector
    ''' to scheduler views. In both modes, it rebinds the details and tabs controls to the current
    ''' view's data.
    ''' </summary>
    Public Sub ShowCurrentFolderView(ByVal doFocus As Boolean, ByVal bindOnly As Boolean)
        If Not IsNothing(mCurrentFolder) Then
            Dim newView As ContentViewControl = mCurrentFolder.CurrentContentView

            If Not IsNothing(newView) Then
                If Not bindOnly Then

                    newView.FolderView = mCurrentFolder.CurrentView

                    Dim schedCtlView As ScheduleDevXView = TryCast(newView, ScheduleDevXView)
                    If schedCtlView IsNot Nothing Then
                        Dim schedCtl As ScheduleControlCustomized = schedCtlView.Schedule
                        ' The scheduler is attached only when the date selector is not already
                        ' bound to it, which avoids resetting the date on every call.
                        If schedCtl IsNot Nothing AndAlso
                           dateSelector.SchedulerControl IsNot schedCtl Then

                            ' Only the first scheduler attachment jumps to today.
                            If Not firstMonthInit Then
                                schedCtl.GoToToday()
                                dateSelector.DateTime = Date.Today
                                firstMonthInit = True
                            End If
                            ' Attaching the selector can move its date. The date and view type are
                            ' saved first so they can be restored if it changes.
                            Dim saveDatePR As Date = dateSelector.DateTime
                            Dim saveViewPR As SchedulerViewType = schedCtl.ActiveViewType


                            dateSelector.SchedulerControl = schedCtl
                            ScheduleOwnersList.DataSource = schedCtl.Storage.Resources.Items

                            If dateSelector.DateTime <> saveDatePR Then
                                GCF.LogService.Log("resetting date from " & dateSelector.DateTime.ToString)
                                schedCtl.GoToDate(saveDatePR, saveViewPR)
                                dateSelector.DateTime = saveDatePR
                            End If
                        End If
                    End If

                    CurrentContentView = newView

                    If doFocus AndAlso mCurrentContentView IsNot Nothing Then
                        mCurrentContentView.Focus()
                    End If
                End If


                If mCurrentContentView IsNot Nothing Then

                    ' The detail control takes the view's DataSource and BindingContext. Sharing
                    ' the BindingContext makes it follow the same current row as the grid.
                    If mCurrentFolder.Supports(FolderFeatures.DetailsPanel) Then
                        Dim detailCtl As DetailControl = mCurrentFolder.DetailControl
                        If detailCtl IsNot Nothing Then
                            Dim detailControl_inhosted As Boolean = UIUtils.ReplaceControl(uipContentDetailsContainer.Controls,
                                                                                           detailCtl)
                            Dim objView As Object = mCurrentContentView.DataSource
                            ' A view with no data yet forces a full reload of the folder, and the
                            ' data source is read again afterwards.
                            If objView Is Nothing Then
                                LoadFolderPrivate(mCurrentFolder, True)
                                objView = mCurrentContentView.DataSource
                            End If
                            If detailCtl.BindingContext IsNot mCurrentContentView.BindingContext Then
                                detailCtl.BindingContext = mCurrentContentView.BindingContext
                            End If
                            ' UpdateControls runs only when the control was re-hosted or its data
                            ' source changed. Errors from it are logged rather than stopping the
                            ' view switch.
                            If detailCtl.DataSource IsNot objView Then
                                detailCtl.DataSource = objView
                                detailControl_inhosted = True
                            End If

                            If detailControl_inhosted Then
                                Try
                                    detailCtl.UpdateControls()
                                Catch ex As Exception
                                    GCF.LogService.Log(ex, "")
                                End Try
                            End If


                        End If
                    End If

                    ' The tabs control gets the same binding context and data source as the
                    ' details control, then is placed back in the pager.
                    If mCurrentFolder.Supports(FolderFeatures.TabsPanel) Then
                        Dim tabsCtl As DataTabsControl = mCurrentFolder.TabsControl
                        If tabsCtl IsNot Nothing Then
                            Dim objView As Object = mCurrentContentView.DataSource
                            If tabsCtl.BindingContext IsNot mCurrentContentView.BindingContext Then
                                tabsCtl.BindingContext = mCurrentContentView.BindingContext
                            End If

                            If tabsCtl.DataSource IsNot objView Then
                                tabsCtl.DataSource = objView
                            End If

                            tabsPager.ChildControl = tabsCtl
                        End If
                    End If


                End If

            Else
                ' A folder without a content view clears the current view.
                CurrentContentView = Nothing
            End If

        End If

        ' Status and commands are refreshed after every call, even when no folder is selected.
        ResetStatusBarInfo(Nothing)
        EnableCommands()
    End Sub

    ''' <summary>
    ''' Calls for a view that is not the current one are ignored. Off the UI thread, the only step
    ''' is enabling the reset timer, and no status controls are touched.
    ''' </summary>
    Public Sub ResetStatusBarInfo(ByVal view As ContentViewControl)
        If view IsNot Nothing AndAlso view IsNot CurrentContentView Then
            Return
        End If
        If Me.InvokeRequired Then
            If Not tmrResetStatusBarInfo.Enabled Then
                tmrResetStatusBarInfo.Enabled = True
            End If
        Else

            Dim activeWrappers As StatusWrapper() = StatusWrapper.AllObjects.ToArray
            Dim hasActiveInfo As Boolean
            Dim fillStatus As String
            Dim backupTimerRunning As Boolean

            ' Active status wrappers are joined in order, so wrappers A and B show as "A> B". The
            ' long-running state is traced at most once every 2 seconds, tracked by
            ' lastInfoWritten.
            If activeWrappers.Any Then
                hasActiveInfo = True
                Dim longState As New StringBuilder
                For i As Integer = 0 To activeWrappers.Length - 1
                    If longState.Length > 0 Then
                        longState.Append("> ")
                    End If
                    longState.Append(activeWrappers(i).ToString)
                Next
                fillStatus = longState.ToString
                If Date.Now.Subtract(lastInfoWritten).TotalSeconds > 2 Then
                    lastInfoWritten = Date.Now
                    Trace.TraceInformation(String.Format("{0:T}: Long-running state {1}, current method {2}",
                                                         Date.Now,
                                                         fillStatus,
                                                         activeWrappers.Last._calledObjectDescription))
                End If
                ' With exactly one active wrapper, the status bar is repainted right away.
                backupTimerRunning = (StatusWrapper.AllObjects.Count = 1)
            Else
                backupTimerRunning = False
                hasActiveInfo = False
                ' With no active wrappers, the status text falls back to the current view's own
                ' status info, or is empty when there is no view.
                If IsNothing(mCurrentContentView) Then
                    fillStatus = ""
                Else
                    fillStatus = mCurrentContentView.StatusBarInfo
                End If
            End If

            ' The reset timer runs only while there is long-running state to report.
            If tmrResetStatusBarInfo.Enabled <> hasActiveInfo Then
                tmrResetStatusBarInfo.Enabled = hasActiveInfo
            End If

            Me.uisbMainForm.Panels("Status").Text = fillStatus
            UpdateContentCaption()
            If backupTimerRunning Then
                Me.uisbMainForm.Refresh()
            End If

            SetToday()
        End If

    End Sub
#End Region



End Class
