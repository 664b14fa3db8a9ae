' Wires up part of the main window: startup setup (UI synchronization context for Csla, updater
' location, color scheme), a status-bar notification service, once-a-minute housekeeping, Outlook
' drag-and-drop import, and a lead import that runs on a background worker. The minute timer logs
' liveness, reports instrumentations that seem stalled, and starts a background sync or an Outlook
' sync only when no sync is running, the network is up and a connection exists. The lead import
' wizard gathers a DataTable and options on the UI thread and passes them as an object array to
' saveLeadsResultsWorker. Its DoWork handler matches each row against leads already handled in
' this run or already stored, applies field values according to the duplicate mode, saves, and
' returns an ImportStatistics as the worker result. Status objects are collected in the shared
' StatusWrapper.AllObjects list and shown through ResetStatusBarInfo, which is also refreshed by a
' timer.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Threading

Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.LocalDb
Imports WellaBex.Services
Imports WellaBex.Plugins
Imports WellaBex.WinControls
Imports WellaBex.Integration.Outlook.OutlookSync

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl
    Implements INotificationService

    Private initialized As Boolean = False

    Private allFolders As New List(Of ApplicationFolder)
    Private ReadOnly dictAuditForms As New Dictionary(Of Guid, AuditObjectDataForm)
    Private modelGrid As New SafeGridEX
    Private inShowIncompatibilities As Boolean = False

    Private ReadOnly lookupControls As New List(Of Control)

    ''' <summary>
    ''' Keys are compared case-insensitively under the current culture, so two keys that differ only
    ''' in letter case map to the same upload form.
    ''' </summary>
    Private uploadAttachmentForms As New Dictionary(Of String, frmUploadAttachments)(StringComparer.CurrentCultureIgnoreCase)
    ''' <summary>
    ''' When cleared, selection changes in the forecast grid no longer reload the current folder.
    ''' </summary>
    Private _updateFolderAfterForecastChanged As Boolean = True
    ''' <summary>
    ''' Holds the last CurrentInfo seen for each instrumentation. TrackInstrumentation compares
    ''' against it on every call to find instrumentations whose info has not moved.
    ''' </summary>
    Private ReadOnly hashInstrumentationStatuses As New Dictionary(Of IInstrumentation, String)

    ''' <summary>
    ''' Rebinds the forecast grid to an empty-user row followed by the owned users who are not audit
    ''' managers, then tries to reselect the user who was current before the rebind. Returns that
    ''' user's id when Find locates it again, otherwise Guid.Empty. In single-version mode the grid
    ''' is left untouched and Guid.Empty is returned.
    ''' </summary>
    Private Function UpdateForecastReturnUserId() As Guid
        If WellaBexApp.IsSingleVersion Then
            Return Guid.Empty
        End If

        ' Read before DataSource is replaced, because the rebind discards the current row.
        Dim res As Guid = Guid.Empty

        If gridForecast.CurrentRow IsNot Nothing Then
            res = CType(gridForecast.CurrentRow.Cells("UserId").Value, Guid)
        End If

        Dim lst As List(Of UserInfo) = New List(Of UserInfo)
        ' The empty user entry comes first, so the grid keeps at least one row even when no user
        ' qualifies.
        lst.Add(UserInfo.GetEmptyUserInfo)
        lst.AddRange((From u In GlobalCache.Instance.GetUserListOwned Where u.IsAuditManager = False))
        gridForecast.RootTable.SelfReferencingSettings.ParentRootMode = CType(2, ParentRootMode)
        gridForecast.RootTable.SelfReferencingSettings.ParentRootValue = New Guid("00000000-0000-0000-0000-000000000001")

        gridForecast.DataSource = lst
        ' Searches the UserId column of the new data for the remembered id. If that user has been
        ' filtered out, Find fails and the caller gets Guid.Empty.
        If gridForecast.Find(gridForecast.CurrentTable.Columns("UserId"), ConditionOperator.Equal, res, 0, 1) Then
            Return res
        End If
        Return Guid.Empty
    End Function

    ''' <summary>
    ''' Reloads the folder view for the newly selected forecast row unless
    ''' _updateFolderAfterForecastChanged is False.
    ''' </summary>
    Private Sub gridForecast_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles gridForecast.SelectionChanged
        If _updateFolderAfterForecastChanged Then
            LoadCurrentFolder()
        End If
    End Sub

    Private Sub tbMainMenu_CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs) Handles tbMainMenu.CommandClick

    End Sub

    ''' <summary>
    ''' Registered with Csla as its foreground-context provider. It returns the UI context captured
    ''' in the constructor only when called off the UI thread of a form that is not disposed. On the
    ''' UI thread, or after disposal, it returns Nothing.
    ''' </summary>
    Private Function GetForegroundContext() As SynchronizationContext
        If Not Me.IsDisposed AndAlso Me.InvokeRequired Then
            Return winCtx
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the updater executable path inside the given folder.
    ''' </summary>
    Private Shared Function GetUpdaterPath(ByVal folder As String) As String
        Return Path.Combine(folder, "wyupdate.exe")
    End Function

    ''' <summary>
    ''' Order matters here: winCtx must be captured on the constructing UI thread before
    ''' GetForegroundContext is handed to Csla, because that callback returns winCtx.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.wellabex
        winCtx = SynchronizationContext.Current
        Csla.ApplicationContext.GetForegroundContext = AddressOf GetForegroundContext
        UpdateBackColor()

        ' The updater path defaults to the application directory. A copy found in the parent
        ' directory takes precedence. Any error while probing the parent is swallowed, so the
        ' default path stays in place.
        Dim appDir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        automaticUpdater.wyUpdateLocation = GetUpdaterPath(appDir.FullName)
        Try
            If appDir.Parent IsNot Nothing Then
                Dim parentUpdater As String = GetUpdaterPath(appDir.Parent.FullName)
                If File.Exists(parentUpdater) Then
                    automaticUpdater.wyUpdateLocation = parentUpdater
                End If
            End If
        Catch ex As Exception
        End Try

        ' Makes this form the notification service, so NotifyLongRunningStatus and RegisterObject
        ' below receive the status objects.
        GCF.NotificationService = Me
        ' When the updater cannot run, it is disabled, hidden and removed from the top rebar, so
        ' no update control appears at all.
        If Not CanRunAutoUpdater() Then
            automaticUpdater.Enabled = False
            automaticUpdater.Visible = False
            TopRebar.Controls.Remove(automaticUpdater)
        End If
        dateSelector.DateTime = Today
    End Sub

    ''' <summary>
    ''' Copies the window color of the default color scheme to the back panel and to every control
    ''' in lookupControls. Nothing changes when no default scheme name is set or the name is not
    ''' found in ColorSchemes. It runs at construction and again whenever the scheme changes.
    ''' </summary>
    Private Sub UpdateBackColor()
        Dim schemeName As String = VisualStyleManager.DefaultColorScheme
        If Not String.IsNullOrEmpty(schemeName) Then
            Dim scheme As Janus.Windows.Common.JanusColorScheme = VisualStyleManager.ColorSchemes(schemeName)
            If scheme IsNot Nothing Then
                Dim backColor As System.Drawing.Color = scheme.WindowColor
                pnlBack.BackColor = backColor
                For Each ctl As Control In lookupControls
                    ctl.BackColor = backColor
                Next
            End If
        End If
    End Sub

    Private Sub VisualStyleManager1_ColorSchemeChanged(ByVal sender As Object, ByVal e As Janus.Windows.Common.ColorSchemeChangedEventArgs) Handles VisualStyleManager.ColorSchemeChanged
        UpdateBackColor()
    End Sub

    ''' <summary>
    ''' The wait dialog is updated only while it exists and is not disposed. UserState is formatted
    ''' as a number with thousands separators, so a UserState of 12345 shows "12,345 imported".
    ''' </summary>
    Private Sub saveResultsWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles saveResultsWorker.ProgressChanged
        If currentWaitDialog IsNot Nothing AndAlso Not currentWaitDialog.IsDisposed Then
            currentWaitDialog.SetPercent(e.ProgressPercentage)
            currentWaitDialog.SetCaption(String.Format("{0:#,##0} imported", e.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the active content view and gives Nothing when no view is active.
    ''' </summary>
    Public ReadOnly Property CurrentItem As Object Implements IContentControl.CurrentItem
        Get
            If CurrentContentView IsNot Nothing Then
                Return CurrentContentView.CurrentItem
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Wraps the text and reference object in a StatusWrapper, adds it to the shared AllObjects
    ''' list and refreshes the status bar at once. The wrapper itself is returned as the IDisposable
    ''' handle for this status.
    ''' </summary>
    Private Function NotifyLongRunningStatus(ByVal status As String, ByVal refObject As Object) As IDisposable Implements INotificationService.NotifyLongRunningStatus
        Dim wrapper As New StatusWrapper(refObject)
        wrapper._Text = status
        StatusWrapper.AllObjects.Add(wrapper)
        ResetStatusBarInfo(Nothing)
        Return wrapper
    End Function

    ''' <summary>
    ''' Works like NotifyLongRunningStatus, except that the ILongRunningStatus itself is kept as the
    ''' core status object. A Nothing argument is ignored and nothing is added.
    ''' </summary>
    Private Sub RegisterObject(ByVal statusObject As ILongRunningStatus) Implements INotificationService.RegisterObject
        If statusObject IsNot Nothing Then
            Dim wrapper As New StatusWrapper(statusObject)
            wrapper._CoreStatusObj = statusObject
            StatusWrapper.AllObjects.Add(wrapper)
            ResetStatusBarInfo(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the status bar on a timer from the registered status objects.
    ''' </summary>
    Private Sub tmrResetStatusBarInfo_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrResetStatusBarInfo.Tick
        ResetStatusBarInfo(Nothing)
    End Sub

    Private Sub lblSelectCurrentMonth_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblSelectCurrentMonth.LinkClicked
        dateSelector.DateTime = Date.Today
    End Sub

    Private Sub dateSelector_DatesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dateSelector.EditDateModified
    End Sub

    Private Sub _userControl_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _activitiesUserControl.VisibleChanged
    End Sub

    ''' <summary>
    ''' Reports, in a single trace warning, every instrumentation whose CurrentInfo is unchanged
    ''' since the previous call, with its start time, age and starting thread. An instrumentation
    ''' seen for the first time is only recorded, so it can be reported from the second call onward.
    ''' For example, info "Loading" on one tick and "Loading" again on the next is reported, while
    ''' "Loading" followed by "Saving" is not.
    ''' </summary>
    Private Sub TrackInstrumentation()
        Dim instrumentations As IInstrumentation() = GCF.LogService.GetCurrentInstrumentations()
        Dim sb As New StringBuilder()
        If instrumentations IsNot Nothing Then
            For Each instrumentation As IInstrumentation In instrumentations
                If hashInstrumentationStatuses.ContainsKey(instrumentation) Then
                    Dim lastInfo As String = hashInstrumentationStatuses(instrumentation)
                    If lastInfo = instrumentation.CurrentInfo Then
                        If sb.Length = 0 Then
                            sb.Append("Long running statuses: ")
                        End If
                        sb.AppendLine()
                        sb.AppendFormat(" {0}: started {1} ({2}) on thread #{3}", lastInfo, instrumentation.Started, GetAgo(instrumentation.Started, 0), instrumentation.InitializedOnThread.ManagedThreadId)
                    End If
                End If
                ' Stored after the comparison, so the next call compares against this call's
                ' value.
                hashInstrumentationStatuses(instrumentation) = instrumentation.CurrentInfo
            Next
            ' Entries for instrumentations that are no longer current are dropped. ToArray takes a
            ' snapshot because removing entries while enumerating the dictionary directly would
            ' throw.
            For Each pair As KeyValuePair(Of IInstrumentation, String) In hashInstrumentationStatuses.ToArray()
                If Not instrumentations.Contains(pair.Key) Then
                    hashInstrumentationStatuses.Remove(pair.Key)
                End If
            Next
        Else
            ' When no instrumentation list comes back, the whole history is cleared.
            hashInstrumentationStatuses.Clear()
        End If
        If sb.Length > 0 Then
            Trace.TraceWarning(sb.ToString())
        End If
    End Sub

    Private Sub tmrEachMinute_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrEachMinute.Tick
        Try
            ' The counter cycles through 0 to 59, so the alive message is logged once every 60
            ' ticks.
            tmrEachMinuteCount = (tmrEachMinuteCount + 1) Mod 60
            If tmrEachMinuteCount = 0 Then
                GCF.LogService.LogInformation("WellaBex application is still alive")
            End If
            Try
                ' This has its own Try so that a failure in tracking is logged without skipping
                ' the sync checks below.
                TrackInstrumentation()
            Catch ex As Exception
                GCF.LogService.Log(ex, "")
            End Try
            UpdateSyncStatus(True)
            ' While a sync is in progress, or while the network is unavailable, nothing else is
            ' started on this tick.
            If WellaBexApp.IsInSync Then
                Return
            End If
            If Not IsNetworkAvailable() Then
                Return
            End If
            ' The check starts only when the setting is on and the worker is idle. Calling
            ' RunWorkerAsync on a busy BackgroundWorker throws.
            If My.Settings.InAsyncUpload AndAlso Not bgCheckAsyncUpload.IsBusy Then
                bgCheckAsyncUpload.RunWorkerAsync()
            End If
            If ConnectionManager.IsConnection(False) Then
                Dim localDb As LocalDatabase = LocalDatabase.Current
                ' A failed sync is retried in the background once at least 15 minutes have passed
                ' since LastDateFailedSync, which is compared in UTC. For example, after a failure
                ' at 10:00 UTC, a tick at 10:14 does nothing and a tick at 10:15 retries. Outlook
                ' sync is considered only when no such retry is due.
                If localDb IsNot Nothing AndAlso localDb.LastDateFailedSync.HasValue AndAlso DateTime.UtcNow.Subtract(localDb.LastDateFailedSync.Value).TotalMinutes >= 15 Then
                    Synchronize(ClaritySyncMode.ForceBackground, False)
                ElseIf My.Settings.OulookSyncAutoStart Then
                    ' Outlook sync is due once the last start time plus the interval in minutes
                    ' lies in the past. For example, with a last start of 9:00 and an interval of
                    ' 30, it becomes due after 9:30. The time is stamped before the running check,
                    ' so even a skipped attempt makes the next one wait a full interval.
                    If My.Settings.OutlookSyncLastTime.AddMinutes(CDbl(My.Settings.OutlookSyncIntervalMin)) < DateTime.Now Then
                        My.Settings.OutlookSyncLastTime = DateTime.Now
                        Dim syncDialog As IOutlookSyncFormDialog = frmOutlookSync.Instance
                        If Not syncDialog.IsRunning Then
                            syncDialog.DoShow(Me, Not syncDialog.IsSuspended)
                        Else
                            Trace.WriteLine("OutlookSync is in process, will not start on timer")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any other failure is logged here, so no exception escapes the timer handler.
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to a folder and loads it filtered by lookupObj. The cache is cleared first, and
    ''' NoLoad stays True only during SetCurrentFolder. The Finally block resets NoLoad even if that
    ''' call throws. After that the criteria are applied, Load(True) is called explicitly, and the
    ''' detail controls are refreshed last.
    ''' </summary>
    Public Sub ActivateFolder(folder As ApplicationFolder, lookupObj As ListCritBase)
        folder.ClearCache()
        folder.NoLoad = True
        Try
            SetCurrentFolder(folder, True)
        Finally
            folder.NoLoad = False
        End Try

        folder.ListCritApply(lookupObj)

        folder.Load(True)
        UpdateDetailControls()
    End Sub

    Private Sub MainForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

    End Sub

    ''' <summary>
    ''' The timer is stopped first, so the command queued in dynamicArg runs once for each start.
    ''' Keys that start with "cmdGoTo" go to GoToClick and keys that start with "cmdAdd" go to
    ''' AddNewClick. Any other key raises a NotifyUserException, which the Catch below only logs.
    ''' </summary>
    Private Sub tmrRunCommand_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRunCommand.Tick
        tmrRunCommand.Stop()
        Dim args As CommandEventArgs = dynamicArg
        If args Is Nothing Then
            Return
        End If
        Try
            GCF.LogService.LogVerbose("DynamicCommand: {0} at {1}", args.Command.Key, DateTime.Now)
            If args.Command.Key.StartsWith("cmdGoTo") Then
                GoToClick(sender, args)
                Return
            End If
            If args.Command.Key.StartsWith("cmdAdd") Then
                AddNewClick(sender, args)
                Return
            End If
            Throw New NotifyUserException(GCF.LogService.Format("Unknown command: " & args.Command.Key))
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Private Sub MainForm_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragOver
        ' Only Outlook items, which arrive as a FileGroupDescriptor, are offered Copy.
        If e.Data.GetDataPresent("FileGroupDescriptor") Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub MainForm_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
        ' The timer imports Outlook's selection once Outlook's drag operation has returned.
        If e.Data.GetDataPresent("FileGroupDescriptor") Then
            tmrRunDragDrop.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The timer is disabled first, so one drop leads to one import. The worker from GCF.GetService
    ''' is set to ask the user before creating contacts, then handed to GetOutlookSelectedMessages.
    ''' </summary>
    Private Sub tmrRunDragDrop_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRunDragDrop.Tick
        tmrRunDragDrop.Enabled = False
        Dim worker As ConvertOutlookMessageToActivityWorker = Nothing
        GCF.GetService(Of ConvertOutlookMessageToActivityWorker)(worker)
        worker.AutoCreateContact = ImportOutlookItemCreateContactMode.AskUser
        WellaBexApp.GetOutlookSelectedMessages(Nothing, worker)
    End Sub

    ''' <summary>
    ''' Shows the import dialog. On OK it starts the save worker and then shows a wait dialog while
    ''' the import runs. The wait cursor is set before the worker starts.
    ''' </summary>
    Private Sub ImportLeadWizard()
        Using importForm As New ImportLeadsForm()
            If importForm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' The array order (data table, group separator text, duplicate mode,
                ' assign-to-self flag) must match the indexes 0 to 3 read in
                ' saveLeadsResultsWorker_DoWork.
                saveLeadsResultsWorker.RunWorkerAsync(New Object() {importForm.gridItemsResult.DataSource, importForm.cmbGroupSeperator.Text, importForm.LeadDuplicateMode, importForm.AssignToSelf})
                ActionHelper.ShowDialogWait("Please wait...", Me)
            End If
        End Using
    End Sub

    Private Sub ImportQBWizard()
        qbPlugin.LaunchPlugin()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and must not touch controls. Each row goes through the same steps:
    ''' build a key, find or create the lead, check the skip rules, set extended fields, set the key
    ''' fields, fill the other fields by the duplicate rule, then save. Counts and messages tagged
    ''' with row numbers go into stats, which becomes the worker result.
    ''' </summary>
    Private Sub saveLeadsResultsWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles saveLeadsResultsWorker.DoWork
        Dim stats As New ImportStatistics
        Try
            Dim args As Object() = CType(e.Argument, Object())
            Dim table As DataTable = CType(args(0), DataTable)
            Dim groupSeparator As String = CStr(args(1))
            Dim duplicatesMode As TreatDuplicatesMode = CType(args(2), TreatDuplicatesMode)
            Dim assignToSelf As Boolean = CBool(args(3))
            If table Is Nothing Then
                Return
            End If

            ' The Using block wraps all lookups and saves in the object returned by
            ' LockOpenConnection. That object is disposed after the last row or when an exception
            ' leaves the loop.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                ' These name-to-id maps are fetched once for the whole import. A Guid.Empty from
                ' EnsureIdForName is treated below as meaning no value.
                Dim leadSources As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.LeadSourceTypeID)
                Dim leadStages As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.LeadStageID)
                Dim leadQualities As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.LeadQualityID)
                ' Maps each key seen in this run to its Lead, with equality decided by
                ' LeadImportUniqueKey.Comparer. Two rows with equal keys therefore update the same
                ' object, and the second counts as a duplicate even though the first was only just
                ' saved.
                Dim processedLeads As New Dictionary(Of LeadImportUniqueKey, Lead)(New LeadImportUniqueKey.Comparer())
                ' Row numbers start at 1 and tag every log entry.
                Dim rowNumber As Integer = 0

                For Each row As DataRow In table.Rows
                    rowNumber += 1
                    Dim key As New LeadImportUniqueKey
                    key.CompanyName = UIUtils.GetStr(row, "CompanyName", 64)
                    key.FirstName = UIUtils.GetStr(row, "FirstName", 32)
                    key.LastName = UIUtils.GetStr(row, "LastName", 64)
                    key.Email = UIUtils.GetStr(row, "Email", 128)
                    key.Phone = UIUtils.GetStr(row, "Phone", 32)
                    key.Mobile = UIUtils.GetStr(row, "Mobile", 32)
                    Dim leadSourceName As String = UIUtils.GetStr(row, "LeadSource", 255)
                    key.LeadSourceID = leadSources.EnsureIdForName(leadSourceName)

                    ' A row whose key is empty is counted as skipped and gets no log entry.
                    If key.IsEmpty Then
                        stats.Leads.Skipped += 1
                    Else
                        Dim isDuplicate As Boolean = False
                        Dim currentLead As Lead
                        ' Leads from earlier rows of this import are checked first, then a stored
                        ' lead found by Lead.GetLead. A lead found either way counts as a
                        ' duplicate.
                        If processedLeads.ContainsKey(key) Then
                            isDuplicate = True
                            currentLead = processedLeads(key)
                        Else
                            currentLead = Lead.GetLead(key.CompanyName, key.Email, key.UniquePhone, key.FirstName, key.LastName, key.LeadSourceID)
                            isDuplicate = Not (currentLead Is Nothing)
                        End If
                        ' A new lead is owned by the current user when assign-to-self is set,
                        ' otherwise by nobody (Guid.Empty). An owner taken from the row by
                        ' GetOwnerId later overrides this.
                        If currentLead Is Nothing Then
                            currentLead = Lead.NewLead(NewObjectMode.Import)
                            If assignToSelf Then
                                currentLead.EmployeeID = ConnectionManager.UserId
                            Else
                                currentLead.EmployeeID = Guid.Empty
                            End If
                        End If
                        ' Stored even for rows that end up skipped, so later rows with the same
                        ' key reuse this object and are treated as duplicates.
                        processedLeads(key) = currentLead

                        ' The skip rules are checked in this order: a duplicate in Skip mode, a
                        ' lead already converted to a contact, and a lead whose status is already
                        ' set. For example, if rows 3 and 7 share a key in Skip mode, row 3 is
                        ' imported and row 7 is logged and skipped.
                        If isDuplicate AndAlso duplicatesMode = TreatDuplicatesMode.Skip Then
                            stats.AddLog(String.Format("Lead with values email={0}, company={1}, name={2}, source={3} has already been imported, skipping", key.Email, key.CompanyName, key.FirstName & " " & key.LastName, leadSourceName), rowNumber)
                            stats.Leads.Skipped += 1
                        ElseIf currentLead.ContactID <> Guid.Empty Then
                            stats.AddLog(String.Format("Lead {0} has already been converted to Contact, skipping", currentLead), rowNumber)
                            stats.Leads.Skipped += 1
                        ElseIf currentLead.LeadStatusID <> Guid.Empty Then
                            stats.AddLog(String.Format("Lead {0} has already left New status, status is {1}, skipping", currentLead, currentLead.LeadStatus.Name), rowNumber)
                            stats.Leads.Skipped += 1
                        Else
                            ' Extended fields are applied first. A non-Nothing result is the error
                            ' text, and in that case none of the standard fields below are set for
                            ' this row.
                            Dim fieldError As String = ImportRowWithError(row, currentLead.DetailDatas.Cast(Of IExtendedField)())
                            If fieldError IsNot Nothing Then
                                stats.AddLog(String.Format("Unable to set lead field for {0}: {1}", rowNumber, fieldError), rowNumber)
                                stats.Leads.Skipped += 1
                            Else
                                ' Key fields overwrite the lead whenever the row has a value,
                                ' whatever the duplicate mode. Blank row values never clear
                                ' existing data.
                                If Not String.IsNullOrEmpty(key.CompanyName) Then
                                    currentLead.CompanyName = key.CompanyName
                                End If
                                If Not String.IsNullOrEmpty(key.LastName) Then
                                    currentLead.LastName = key.LastName
                                End If
                                If Not String.IsNullOrEmpty(key.FirstName) Then
                                    currentLead.FirstName = key.FirstName
                                End If
                                If Not String.IsNullOrEmpty(key.Email) Then
                                    currentLead.Email = key.Email
                                End If
                                If Not String.IsNullOrEmpty(key.Phone) Then
                                    currentLead.Phone = key.Phone
                                End If
                                If Not String.IsNullOrEmpty(key.Mobile) Then
                                    currentLead.Mobile = key.Mobile
                                End If
                                If key.LeadSourceID <> Guid.Empty Then
                                    currentLead.LeadSourceID = key.LeadSourceID
                                End If

                                Dim ownerId As Guid? = GetOwnerId(row)
                                If ownerId.HasValue Then
                                    currentLead.EmployeeID = ownerId.Value
                                End If

                                ' From here on a non-empty row value fills a field only when the
                                ' lead's value is empty, unless the mode is OverwriteAllFields.
                                ' For example, with Title "Manager" on the lead and "Director" in
                                ' the row, "Manager" is kept in other modes and replaced in
                                ' OverwriteAllFields.
                                Dim overwriteAll As Boolean = duplicatesMode = TreatDuplicatesMode.OverwriteAllFields

                                Dim stageId As Guid = leadStages.EnsureIdForName(UIUtils.GetStr(row, "LeadStage", 255))
                                If stageId <> Guid.Empty Then
                                    If currentLead.LeadStageID = Guid.Empty OrElse overwriteAll Then
                                        currentLead.LeadStageID = stageId
                                    End If
                                End If

                                Dim qualityId As Guid = leadQualities.EnsureIdForName(UIUtils.GetStr(row, "LeadQuality", 255))
                                If qualityId <> Guid.Empty Then
                                    If currentLead.LeadQualityID = Guid.Empty OrElse overwriteAll Then
                                        currentLead.LeadQualityID = qualityId
                                    End If
                                End If

                                ' The status is read only when the table has the column and the
                                ' cell is not DBNull. The cell value is then cast straight to
                                ' Guid.
                                If row.Table.Columns.Contains("LeadStatusID") AndAlso Not row.IsNull("LeadStatusID") Then
                                    If currentLead.LeadStatusID = Guid.Empty OrElse overwriteAll Then
                                        currentLead.LeadStatusID = CType(row("LeadStatusID"), Guid)
                                    End If
                                End If

                                Dim value As String

                                value = UIUtils.GetStr(row, "MiddleName", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.MiddleName) OrElse overwriteAll Then
                                        currentLead.MiddleName = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "PrefixName", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.PrefixName) OrElse overwriteAll Then
                                        currentLead.PrefixName = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "SuffixName", 12)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.SuffixName) OrElse overwriteAll Then
                                        currentLead.SuffixName = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Title", 64)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Title) OrElse overwriteAll Then
                                        currentLead.Title = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Phone", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Phone) OrElse overwriteAll Then
                                        currentLead.Phone = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Phone Ext", 6)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.PhoneExt) OrElse overwriteAll Then
                                        currentLead.PhoneExt = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Mobile", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Mobile) OrElse overwriteAll Then
                                        currentLead.Mobile = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Fax", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Fax) OrElse overwriteAll Then
                                        currentLead.Fax = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Salutation", 100)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Salutation) OrElse overwriteAll Then
                                        currentLead.Salutation = value
                                    End If
                                End If

                                ' The address is edited on this local copy and written back by
                                ' assigning DefaultAddress after the country step. The emptiness
                                ' checks read the lead's own address properties.
                                Dim address As ContactAddress = currentLead.DefaultAddress

                                value = UIUtils.GetStr(row, "Address1", 64)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Address1) OrElse overwriteAll Then
                                        address.Address1 = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Address2", 64)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Address2) OrElse overwriteAll Then
                                        address.Address2 = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "City", 64)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.AddressCity) OrElse overwriteAll Then
                                        address.City = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "State", 32)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.AddressState) OrElse overwriteAll Then
                                        address.State = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Zip", 10)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.AddressZip) OrElse overwriteAll Then
                                        address.Zip = value
                                    End If
                                End If

                                ' The country is replaced whenever ResolveCountry returns a value,
                                ' regardless of the duplicate mode.
                                Dim country As CountryInfo? = ResolveCountry(UIUtils.GetStr(row, "Country", 64))
                                If country.HasValue Then
                                    address.CountryInfo = country.Value
                                End If
                                currentLead.DefaultAddress = address

                                value = UIUtils.GetStr(row, "Website", 255)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Website) OrElse overwriteAll Then
                                        currentLead.Website = value
                                    End If
                                End If

                                value = UIUtils.GetStr(row, "Notes", -1)
                                If Not String.IsNullOrEmpty(value) Then
                                    If String.IsNullOrEmpty(currentLead.Notes) OrElse overwriteAll Then
                                        currentLead.Notes = value
                                    End If
                                End If

                                ' A failed save logs the exception message for this row and moves
                                ' on. Such a row counts as neither imported nor skipped, so with
                                ' 10 rows, 2 skipped and 1 failed save, the result is Imported 7
                                ' and Skipped 2.
                                Try
                                    currentLead.SaveObject()
                                    stats.Leads.Imported += 1
                                Catch ex As Exception
                                    stats.AddLog(ex.Message, rowNumber)
                                End Try
                            End If
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            ' Any failure outside the per-row save, such as a bad argument cast or a failed
            ' lookup, ends the import. It is logged, its message is kept in stats.Exception, and
            ' the counts reached so far are kept.
            GCF.LogService.Log(ex, Nothing)
            stats.Exception = ex.Message
        End Try
        ' The statistics reach the RunWorkerCompleted handler through e.Result.
        e.Result = stats
    End Sub

End Class
