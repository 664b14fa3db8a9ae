Imports System.ComponentModel
Imports System.Reflection
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services.Importing
Imports WellaBex.CommonData
Imports WellaBex.LocalDb
Imports WellaBex.WinControls

''' <summary>
''' Background tasks and shell execution, the view with and without a local database, the local
''' database log-on, synchronization and its status, and the import of the import wizard.
''' </summary>
Partial Public Class MainForm

#Region "Background tasks"

    ''' <summary>
    ''' Status-bar entry of each running background task, by task ID.
    ''' </summary>
    Private Shared ReadOnly taskStatuses As New Dictionary(Of Guid, IDisposable)

    ''' <summary>
    ''' Opens a file, folder or URL with its program, in the background: a file still being written
    ''' is waited for (about 10 seconds) and a failure is shown to the user. Any thread.
    ''' </summary>
    Public Sub StartShellEx(ByVal fileName As String)
        If String.IsNullOrEmpty(fileName) Then Return
        StartBackgroundTask(New ShellExProcessData With {.FileName = fileName, .TextCore = String.Format("Opening {0}", fileName)})
    End Sub

    ''' <summary>
    ''' Runs action(argument) as a background task shown in the status bar under text.
    ''' </summary>
    Public Sub StartBackgroundTask(Of T)(ByVal text As String, ByVal action As Action(Of T), ByVal argument As T)
        StartBackgroundTask(New GenericBackgroundTask With {.TextCore = text, .Action = action, .Argument = argument})
    End Sub

    ''' <summary>
    ''' Lists the task, shows it in the status bar until it ends and starts it on its worker; called
    ''' from another thread, the task is started on the form's thread. Progress and the end come
    ''' back through OnProcessUpdate.
    ''' </summary>
    Public Sub StartBackgroundTask(ByVal data As InteractiveProcessData)
        If data Is Nothing Then Return
        If InvokeRequired Then
            BeginInvoke(New Action(Of InteractiveProcessData)(AddressOf StartBackgroundTask), data)
            Return
        End If
        data.CB = Me
        If delayedTasks Is Nothing Then
            delayedTasks = New BindingList(Of ProcessData)
        End If
        delayedTasks.Add(data)
        taskStatuses(data.ID) = NotifyLongRunningStatus(data.Text, data)
        data.Run()
    End Sub

    ''' <summary>
    ''' Progress (below 100) of a running task, or its end (100) with the exception it failed with,
    ''' if any: the task leaves the list and the status bar, and a failure is shown. UI thread.
    ''' </summary>
    Friend Shared Sub OnProcessUpdate(ByVal id As Guid, ByVal percent As Integer, ByVal ex As Exception, ByVal message As String)
        Dim task As InteractiveProcessData = Nothing
        If delayedTasks IsNot Nothing Then
            task = delayedTasks.OfType(Of InteractiveProcessData)().FirstOrDefault(Function(d) d.ID = id)
        End If
        Dim status As IDisposable = Nothing
        taskStatuses.TryGetValue(id, status)

        If percent < 100 Then
            If task Is Nothing Then Return
            task.SetStatusPercentCompleted(percent)
            If ex IsNot Nothing Then
                task.StatusDescription = ex.Message
            ElseIf Not String.IsNullOrEmpty(message) Then
                task.StatusDescription = message
            End If
            Dim wrapper As StatusWrapper = TryCast(status, StatusWrapper)
            If wrapper IsNot Nothing Then
                wrapper._Text = String.Format("{0} ({1}%)", task.Text, percent)
                If WellaBexApp.MainForm IsNot Nothing Then WellaBexApp.MainForm.ResetStatusBarInfo(Nothing)
            End If
            Return
        End If

        taskStatuses.Remove(id)
        If status IsNot Nothing Then status.Dispose()
        If task IsNot Nothing Then
            delayedTasks.Remove(task)
        End If
        If ex IsNot Nothing Then
            ' Delegates run through DynamicInvoke fail with the real exception inside.
            If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then
                ex = ex.InnerException
            End If
            If task IsNot Nothing Then task.Error = ex.Message
            If WellaBexApp.IsShuttingDown Then
                GCF.LogService.Log(ex, If(task Is Nothing, "", task.TextCore))
            Else
                WellaBexApp.ShowEx(ex)
            End If
        End If
        If task IsNot Nothing Then task.Dispose()
    End Sub

#End Region

#Region "View"

    ''' <summary>
    ''' The program's folder tree (WellaBexApp.RootFolder), whose folders the navigator panels and Go To commands show.
    ''' </summary>
    Private ReadOnly Property RootFolder As RootFolder
        Get
            Return WellaBexApp.RootFolder
        End Get
    End Property

    Private Function DatabaseCommands() As UICommand()
        Return New UICommand() {cmdRefresh, cmdNewItem, cmdGo, cmdEdit, cmdDelete, cmdOpen, cmdPrint, cmdPrintPreview,
            cmdImportWizard, cmdImportItems, cmdImportLeads, cmdManageItems, cmdDictionaries, cmdReports, cmdAuditChanges,
            cmdSearchAuditLog, cmdForceUpload, cmdUploadAttachments, cmdSync, cmdSyncOptions, cmdServerDatabase,
            cmdCloseDatabase, cmdImportPackage, cmdRefreshReports, cmdOutlookSync, cmdQBIntegration}
    End Function

    Private Sub SetDatabaseCommandsEnabled(ByVal enabled As Boolean)
        Dim state As Janus.Windows.UI.InheritableBoolean = If(enabled, Janus.Windows.UI.InheritableBoolean.True, Janus.Windows.UI.InheritableBoolean.False)
        For Each cmd As UICommand In DatabaseCommands()
            If cmd IsNot Nothing Then cmd.Enabled = state
        Next
    End Sub

    ''' <summary>
    ''' The view without a usable local database: the folders are hidden behind the waiting panel,
    ''' the commands that need a database are disabled and the status bar names no database.
    ''' </summary>
    Private Sub DisableView()
        pnlBack.Visible = False
        If ALLOW_WELCOME_CONTROL Then
            If _welcomeControl Is Nothing OrElse _welcomeControl.IsDisposed Then
                _welcomeControl = New WelcomeControl With {.Dock = DockStyle.Fill}
            End If
            If Not Controls.Contains(_welcomeControl) Then
                Controls.Add(_welcomeControl)
            End If
            _welcomeControl.Visible = True
            _welcomeControl.BringToFront()
        End If
        SetDatabaseCommandsEnabled(False)
        cmdSave1.Enabled = Janus.Windows.UI.InheritableBoolean.False
        SetPanel("Database", "Database:", "Database:")
        SetPanel("User", "User: ", "User:")
        SetPanel("SyncStatus", "Sync status:", "")
    End Sub

    ''' <summary>
    ''' The view on the local database just opened (called by FullUpdate at log-on, before the
    ''' folders are loaded): commands enabled again, database, user and sync state in the status bar.
    ''' </summary>
    Private Sub EnableView()
        If _welcomeControl IsNot Nothing Then
            _welcomeControl.Visible = False
        End If
        SetDatabaseCommandsEnabled(True)
        Dim info As ConnectionInfo = Settings.GetLocalDatabase()
        SetPanel("Database", "Database: " & info.DbName.Name, If(info.LocalDb Is Nothing, info.DbName.Name, info.LocalDb.DbPath))
        Dim userName As String = WellaBexApp.ServerUserName
        SetPanel("User", "User: " & userName, "User: " & userName)
        UpdateSyncStatus(False)
        CheckAutoSync()
        EnableCommands()
        UpdateSaveButton()
    End Sub

    Private Sub SetPanel(ByVal key As String, ByVal text As String, ByVal toolTip As String)
        Dim panel As Janus.Windows.UI.StatusBar.UIStatusBarPanel = uisbMainForm.Panels(key)
        If panel Is Nothing Then Return
        panel.Text = text
        panel.ToolTipText = toolTip
    End Sub

    ''' <summary>
    ''' Shows the commands the signed-in user may use: imports and products by the user's action
    ''' rights, the advanced tools only with the MainFormShowsAdvancedTools debug option, force
    ''' upload and the server commands only where there is a server.
    ''' </summary>
    Private Sub UpdateCommandVisibility()
        SetCommandVisible(cmdImportWizard.Key, PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA)
        SetCommandVisible(cmdImportLeads.Key, PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA)
        SetCommandVisible(cmdImportItems.Key, PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTPRODUCTS)
        SetCommandVisible(cmdManageItems.Key, PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS)

        Dim advanced As Janus.Windows.UI.InheritableBoolean = If(AdvancedOptionsEnabled, Janus.Windows.UI.InheritableBoolean.True, Janus.Windows.UI.InheritableBoolean.False)
        SeparatorAdvancedTools.Visible = advanced
        cmdImportPackage1.Visible = advanced

        EnableForceUpload = Not WellaBexApp.IsSingleVersion
        SetSingleTeamView()
    End Sub

    ''' <summary>
    ''' "Today:" and the date in the status bar (long date in the tooltip); cheap when unchanged.
    ''' </summary>
    Private Sub SetToday()
        Dim text As String = "Today: " & Date.Today.ToShortDateString()
        Dim panel As Janus.Windows.UI.StatusBar.UIStatusBarPanel = uisbMainForm.Panels("Today")
        If panel IsNot Nothing AndAlso panel.Text <> text Then
            panel.Text = text
            panel.ToolTipText = Date.Today.ToLongDateString()
        End If
    End Sub

    ''' <summary>
    ''' How long ago time was, e.g. "5 minutes ago"; extraUnits more units follow the largest one
    ''' (1: "2 hours 5 minutes ago"). A UTC time is compared with the UTC clock.
    ''' </summary>
    Friend Shared Function GetAgo(ByVal time As DateTime, ByVal extraUnits As Integer) As String
        Dim now As DateTime = If(time.Kind = DateTimeKind.Utc, DateTime.UtcNow, DateTime.Now)
        Dim span As TimeSpan = now.Subtract(time)
        If span < TimeSpan.Zero Then span = TimeSpan.Zero
        Dim values As Integer() = {span.Days, span.Hours, span.Minutes, span.Seconds}
        Dim names As String() = {"day", "hour", "minute", "second"}
        Dim parts As New List(Of String)
        For i As Integer = 0 To values.Length - 1
            If parts.Count > extraUnits Then Exit For
            If values(i) > 0 Then
                parts.Add(String.Format("{0} {1}{2}", values(i), names(i), If(values(i) = 1, "", "s")))
            ElseIf parts.Count > 0 Then
                Exit For
            End If
        Next
        If parts.Count = 0 Then Return "just now"
        Return String.Join(" ", parts) & " ago"
    End Function

#End Region

#Region "Local database"

    ''' <summary>
    ''' Shows the view on the current local database when it is usable (modeCreate and forceLogOn
    ''' False); otherwise the log-on dialog, for a new database with modeCreate.
    ''' </summary>
    Friend Sub ViewLocalDB(ByVal modeCreate As Boolean, ByVal forceLogOn As Boolean)
        If isInViewDb Then Return
        isInViewDb = True
        Try
            If Not modeCreate AndAlso Not forceLogOn AndAlso ConnectionManager.IsConnection(True) Then
                ' Another database may have been open: the folders are built again for this one,
                ' as after the log-on dialog.
                Dim wasInitialized As Boolean = initialized
                initialized = False
                FullUpdate(RefreshMode.Full, True)
                If wasInitialized Then
                    FullUpdate(RefreshMode.Normal, False)
                End If
            Else
                If Not ConnectionManager.IsConnection() Then DisableView()
                LoginToLocalDB(Not modeCreate)
            End If
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            isInViewDb = False
        End Try
    End Sub

    ''' <summary>
    ''' Shows the log-on dialog for a local database: with modeOpen the last used one, otherwise a new
    ''' one. Its OK is handled by loginForm_FormClosed (version check, upgrade, view).
    ''' </summary>
    Friend Sub LoginToLocalDB(ByVal modeOpen As Boolean)
        DisposeForm(loginLocalDbForm)
        DisposeForm(openLocalDbDialogForm)
        DisposeForm(loginForm)

        loginForm = InitializeServerDatabaseForm(modeOpen)
        If loginForm Is Nothing Then
            WellaBexApp.ShowError("There is no local database, and the configured database engine cannot create one. Please check the client configuration.")
            Return
        End If
        If Not modeOpen Then
            loginForm.Text &= " (New Database)"
        End If
        WellaBexApp.CenterFormTo(loginForm, Me)
        loginForm.StartPosition = FormStartPosition.Manual
        loginForm.Show(Me)
    End Sub

    ''' <summary>
    ''' Saves pending edits, stops the automatic synchronization and leaves the current local
    ''' database: no database is selected any more and the view waits for another one.
    ''' </summary>
    Public Sub CloseDatabase()
        If ConnectionManager.IsConnection() Then
            IsCurrentFolderSaved(False)
        End If
        StopAutoSync()
        Settings.SetLocalDatabase(New DbName())
        Settings.Save()
        ConnectionManager.ClearCacheObjects()
        DisableView()
    End Sub

#End Region

#Region "Synchronization"

    ''' <summary>
    ''' True when a network connection is up (unknown counts as up, the server call decides). Any
    ''' thread.
    ''' </summary>
    Friend Shared Function IsNetworkAvailable() As Boolean
        Try
            Return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
        Catch ex As Exception
            GCF.LogService.LogVerbose("Network state unknown: {0}", ex.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Synchronizes the local database with the server. ForceExclusive waits in a modal window
    ''' until the sync has ended (the caller goes on afterwards); ForceBackground, and Normal when
    ''' the options say so, runs beside the work (its window only with the background-progress
    ''' option); Normal otherwise is modal. firstSync: the first sync of a new database.
    ''' </summary>
    Public Sub Synchronize(ByVal mode As ClaritySyncMode, ByVal firstSync As Boolean)
        If InvokeRequired Then
            Invoke(New Action(Of ClaritySyncMode, Boolean)(AddressOf Synchronize), mode, firstSync)
            Return
        End If
        If WellaBexApp.IsShuttingDown Then Return

        Dim running As SynchronizationForm = System.Windows.Forms.Application.OpenForms.OfType(Of SynchronizationForm)().FirstOrDefault(Function(f) f.IsBusy)
        If running IsNot Nothing Then
            If mode <> ClaritySyncMode.ForceBackground AndAlso running.Visible Then running.Activate()
            Return
        End If
        ' The first sync of a new database is started by its creation, which has just set it up.
        If Not firstSync AndAlso Not ConnectionManager.IsConnection(True) Then
            If mode <> ClaritySyncMode.ForceBackground Then
                WellaBexApp.ShowWarning("There is no open local database to synchronize.")
            End If
            Return
        End If
        If Not IsNetworkAvailable() Then
            If mode <> ClaritySyncMode.ForceBackground Then
                WellaBexApp.ShowWarning("No network connection is available. Please synchronize when you are connected.")
            End If
            Return
        End If

        ' Edits still pending in the current folder go up with this sync.
        If initialized AndAlso Not firstSync Then
            IsCurrentFolderSaved(False)
        End If

        Dim background As Boolean = (mode = ClaritySyncMode.ForceBackground) OrElse (mode = ClaritySyncMode.Normal AndAlso Settings.SyncBack)
        Dim frm As New SynchronizationForm
        frm.FirstSync = firstSync
        frm.ForceBackgroundMode = background
        If Not background Then
            Using frm
                frm.StartPosition = If(Visible, FormStartPosition.CenterParent, FormStartPosition.CenterScreen)
                frm.ShowDialog(If(Visible, Me, Nothing))
                AfterSynchronize(frm, firstSync)
            End Using
        Else
            frm.ShowInTaskbar = False
            If Not Settings.SyncBackProgress Then
                ' Shown (its worker starts on Shown, and running syncs are found among the open
                ' forms) but not seen.
                frm.Opacity = 0
            End If
            AddHandler frm.FormClosed, Sub(sender As Object, e As FormClosedEventArgs)
                                           AfterSynchronize(frm, firstSync)
                                       End Sub
            frm.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' Records the outcome of a sync in the local database (the retry of a failed sync reads it),
    ''' refreshes the view when data came down, and shows the sync status.
    ''' </summary>
    Private Sub AfterSynchronize(ByVal frm As SynchronizationForm, ByVal firstSync As Boolean)
        Try
            Dim panel As Janus.Windows.UI.StatusBar.UIStatusBarPanel = uisbMainForm.Panels("SyncStatus")
            ' WellaBexApp.RegisterSyncException put the outcome in the status bar (image 4: error).
            Dim failed As Boolean = panel IsNot Nothing AndAlso panel.ImageIndex = 4
            Dim localDb As LocalDatabase = LocalDatabase.Current
            If localDb IsNot Nothing Then
                If failed Then
                    localDb.LastDateFailedSync = DateTime.UtcNow
                    localDb.LastFailedSyncError = panel.Text
                Else
                    localDb.LastDateSuccessfulSync = DateTime.UtcNow
                    localDb.LastDateFailedSync = Nothing
                    localDb.LastFailedSyncError = Nothing
                End If
                localDb.UpdateAndPersist()
            End If

            If Not failed AndAlso Not firstSync AndAlso initialized AndAlso Not WellaBexApp.IsShuttingDown AndAlso Not closeStarted AndAlso
                (frm.AnyDownloaded OrElse WellaBexApp.RefreshMeetings) Then
                FullUpdate(RefreshMode.Normal, WellaBexApp.RefreshMeetings)
            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "After synchronization")
        End Try
        UpdateSyncStatus(True)
        CheckAutoSync()
    End Sub

    ''' <summary>
    ''' The synchronization options; on OK the automatic synchronization follows them.
    ''' </summary>
    Private Sub SynchronizationSetup()
        Using frm As New SynchronizationOptionsForm
            If frm.ShowDialog(Me) = DialogResult.OK Then
                CheckAutoSync()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Starts, restarts (a full interval from now) or stops the timer of the automatic
    ''' synchronization, as the options and the open database call for.
    ''' </summary>
    Private Sub CheckAutoSync()
        If closeStarted OrElse Not Settings.SyncAuto OrElse WellaBexApp.IsSingleVersion OrElse Not ConnectionManager.IsConnection() Then
            StopAutoSync()
            Return
        End If
        Dim period As TimeSpan = TimeSpan.FromMinutes(Math.Max(1, Settings.SyncAutoInterval))
        If _autoSyncTimer Is Nothing Then
            _autoSyncTimer = New System.Threading.Timer(AddressOf OnAutoSyncTimer, Nothing, period, period)
        Else
            _autoSyncTimer.Change(period, period)
        End If
    End Sub

    Private Sub StopAutoSync()
        If _autoSyncTimer IsNot Nothing Then
            _autoSyncTimer.Dispose()
            _autoSyncTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Timer thread: the sync itself runs on the form's thread.
    ''' </summary>
    Private Sub OnAutoSyncTimer(ByVal state As Object)
        Dim ctx As System.Threading.SynchronizationContext = winCtx
        If ctx Is Nothing OrElse closeStarted Then Return
        ctx.Post(AddressOf RunAutoSync, Nothing)
    End Sub

    Private Sub RunAutoSync(ByVal state As Object)
        If closeStarted OrElse IsDisposed OrElse WellaBexApp.IsShuttingDown OrElse WellaBexApp.IsInSync Then Return
        If Not IsNetworkAvailable() OrElse Not ConnectionManager.IsConnection() Then Return
        Synchronize(ClaritySyncMode.Normal, False)
    End Sub

    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        closeStarted = True
        StopAutoSync()
    End Sub

    ''' <summary>
    ''' The sync panel of the status bar: "Last sync: 5 minutes ago", or that a sync is running or
    ''' has never run; with keepError a sync error shown there stays until the next sync.
    ''' </summary>
    Private Sub UpdateSyncStatus(ByVal keepError As Boolean)
        Dim panel As Janus.Windows.UI.StatusBar.UIStatusBarPanel = uisbMainForm.Panels("SyncStatus")
        If panel Is Nothing Then Return
        If WellaBexApp.IsSingleVersion Then
            panel.Visible = False
            Return
        End If
        panel.Visible = True
        If keepError AndAlso panel.ImageIndex = 4 Then Return

        Dim text As String
        Dim toolTip As String = ""
        Dim localDb As LocalDatabase = Nothing
        If ConnectionManager.IsConnection() Then localDb = LocalDatabase.Current
        If WellaBexApp.IsInSync Then
            text = "Synchronizing..."
        ElseIf localDb Is Nothing OrElse Not localDb.LastDateSuccessfulSync.HasValue Then
            text = "Not synchronized yet"
        Else
            Dim lastSync As DateTime = localDb.LastDateSuccessfulSync.Value
            text = "Last sync: " & GetAgo(lastSync, 0)
            toolTip = "Last successful synchronization: " & lastSync.ToLocalTime().ToString("g")
        End If
        panel.ImageIndex = 1
        panel.Text = text
        panel.ToolTipText = toolTip
    End Sub

#End Region

#Region "Import"

    ''' <summary>
    ''' The import of the import wizard (ImportWizard): e.Argument is the array ImportWizard builds
    ''' (accounts, contacts, ACT flag, ACT notes, ACT activities, opportunities, activities,
    ''' overwrite flag, quotations, sales, campaigns, cases). Accounts and contacts go through the
    ''' importing service, opportunities row by row; e.Result is the ImportStatistics that
    ''' saveResultsWorker_RunWorkerCompleted shows.
    ''' </summary>
    Private Sub saveResultsWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles saveResultsWorker.DoWork
        Dim stats As New ImportStatistics
        Try
            Dim args As Object() = CType(e.Argument, Object())
            Dim accountData As BulkImportData = TryCast(args(0), BulkImportData)
            Dim contactData As BulkImportData = TryCast(args(1), BulkImportData)
            Dim opportunities As DataTable = TryCast(args(5), DataTable)
            Dim overwrite As Boolean = CBool(args(7))
            Dim imported As Integer = 0

            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                Dim hasAccounts As Boolean = accountData IsNot Nothing AndAlso accountData.HasData
                Dim hasContacts As Boolean = contactData IsNot Nothing AndAlso contactData.HasData
                If hasAccounts OrElse hasContacts Then
                    Dim namedObjectFactory As Global.WellaBex.CommonData.DataFactory.INamedObjectFactory = Nothing
                    GCF.GetService(namedObjectFactory)
                    Dim worker As New ImportWorker(New DataRowProcessingLogic(namedObjectFactory))
                    worker.OverwriteDuplicates = overwrite
                    worker.NotificationCallback = Sub(message As String) ActionHelper.UpdateWaitDialog(-1, message)
                    AddHandler worker.ImportProgressChanged,
                        Sub(s As Object, p As ImportProgressEventArgs) saveResultsWorker.ReportProgress(p.Percentage, p.ProcessedRecords)

                    Dim sources As New List(Of Object)
                    If hasAccounts Then sources.Add(accountData)
                    If hasContacts Then sources.Add(contactData)
                    worker.PrepareImport(sources.ToArray())
                    If hasAccounts Then worker.PreprocessTable(accountData, TableKind.Account)
                    If hasContacts Then worker.PreprocessTable(contactData, TableKind.Contact)
                    worker.PreprocessFinalize()
                    If hasAccounts Then worker.ImportAccounts(accountData)
                    If hasContacts Then worker.ImportContacts(contactData)

                    Dim serviceStats As Global.WellaBex.BusinessLayer.Services.Importing.ImportStatistics = worker.ImportStatistics
                    CopyStatistics(serviceStats.Accounts, stats.Accounts)
                    CopyStatistics(serviceStats.Contacts, stats.Contacts)
                    For Each line As String In serviceStats.Logs
                        stats.AddChapter(line)
                    Next
                    If serviceStats.HasMessages Then stats.HasMessages = True
                    imported = stats.Accounts.Imported + stats.Contacts.Imported
                End If

                If opportunities IsNot Nothing AndAlso opportunities.Rows.Count > 0 Then
                    ImportOpportunities(opportunities, stats, imported)
                End If
            End Using

            ' Tables of the wizard this import does not take yet are named in the log, so
            ' nothing is dropped without notice; their rows count as skipped.
            stats.Activities.Skipped += ReportNotImported(stats, "ACT notes", TryCast(args(3), DataTable))
            stats.Activities.Skipped += ReportNotImported(stats, "ACT activities", TryCast(args(4), DataTable))
            stats.Activities.Skipped += ReportNotImported(stats, "Activities", TryCast(args(6), DataTable))
            stats.Quotations.Skipped += ReportNotImported(stats, "Quotations", TryCast(args(8), DataTable))
            stats.Sales.Skipped += ReportNotImported(stats, "Sales", GetTable(TryCast(args(9), BulkImportData)))
            ReportNotImported(stats, "Campaigns", GetTable(TryCast(args(10), BulkImportData)))
            ReportNotImported(stats, "Cases", GetTable(TryCast(args(11), BulkImportData)))
        Catch ex As Exception
            ' Counts gathered so far are kept; the message is shown before the summary.
            GCF.LogService.Log(ex, Nothing)
            stats.Exception = ex.Message
        End Try
        e.Result = stats
    End Sub

    Private Shared Sub CopyStatistics(ByVal source As ImportStatisticsElement, ByRef target As StatElement)
        If source Is Nothing Then Return
        target.Imported = source.Imported
        target.Errors = source.Errors
        target.Skipped = source.Skipped
    End Sub

    Private Shared Function GetTable(ByVal data As BulkImportData) As DataTable
        If data Is Nothing Then Return Nothing
        Return data.DataSource
    End Function

    ''' <summary>
    ''' Logs the rows of a table this import does not take; returns their number.
    ''' </summary>
    Private Shared Function ReportNotImported(ByRef stats As ImportStatistics, ByVal tableName As String, ByVal table As DataTable) As Integer
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return 0
        stats.HasMessages = True
        stats.AddChapter(String.Format("{0}: {1:#,##0} row(s) were not imported; this version imports accounts, contacts and opportunities.", tableName, table.Rows.Count))
        Return table.Rows.Count
    End Function

    ''' <summary>
    ''' One opportunity per row (columns as the wizard's opportunity mapping names them): the
    ''' account and contact are found or created from Account, Site, First Name, Last Name and
    ''' Contact ID, a new lead source is created from its name; stage and product are matched by
    ''' name. A failing row is logged and the next one follows.
    ''' </summary>
    Private Sub ImportOpportunities(ByVal table As DataTable, ByRef stats As ImportStatistics, ByRef imported As Integer)
        Dim contacts As New ContactImportManager
        Dim leadSources As New SaveResultsLogic
        Dim stages As SalesStages = SalesStages.GetSalesStages()
        Dim allItems As Items = Nothing
        Dim noteColumns As String() = (From c As DataColumn In table.Columns
                                       Where c.ColumnName.StartsWith("Note ", StringComparison.OrdinalIgnoreCase)
                                       Select c.ColumnName).ToArray()
        Dim rowNumber As Integer = 0

        For Each row As DataRow In table.Rows
            rowNumber += 1
            Try
                Dim title As String = UIUtils.GetStr(row, "Opportunity", 128)
                If String.IsNullOrEmpty(title) Then
                    stats.AddLog("Opportunity has no name, skipping", rowNumber)
                    stats.Opportunities.Skipped += 1
                    Continue For
                End If

                If rowNumber Mod 100 = 1 Then HintResolvingContactRecords(rowNumber)
                Dim contactId As Guid = contacts.ParseContact(row)
                If contacts.AccountID = Guid.Empty AndAlso contactId = Guid.Empty Then
                    stats.AddLog(String.Format("Opportunity '{0}': no account or contact found for {1}, skipping", title, contacts.LastContactAttempt), rowNumber)
                    stats.Opportunities.Skipped += 1
                    Continue For
                End If

                Dim opp As Opportunity = Opportunity.NewOpportunity(contacts.AccountID)
                Dim fieldError As String = ImportRowWithError(row, opp.DetailDatas.Cast(Of IExtendedField)())
                If fieldError IsNot Nothing Then
                    stats.AddLog(String.Format("Unable to set opportunity field: {0}", fieldError), rowNumber)
                    stats.Opportunities.Skipped += 1
                    Continue For
                End If

                opp.Title = title
                If contactId <> Guid.Empty Then opp.ContactId = contactId

                Dim entered As Date? = UIUtils.GetDate(row, "Entered Date")
                If entered.HasValue Then opp.EnteredDate = entered.Value
                Dim closeDate As Date? = UIUtils.GetDate(row, "Close Date")
                If closeDate.HasValue Then opp.CloseDate = closeDate.Value
                Dim amount As Decimal? = UIUtils.GetDec(row, "Amount")
                If amount.HasValue Then opp.Amount = amount.Value

                leadSources.DataRow = row
                Dim leadSourceId As Guid? = leadSources.GetLeadSourceID()
                If leadSourceId.HasValue Then opp.LeadSourceID = leadSourceId.Value

                Dim stageName As String = UIUtils.GetStr(row, "Sales Stage", 255)
                If Not String.IsNullOrEmpty(stageName) Then
                    Dim stage As SalesStage = stages.Cast(Of SalesStage)().FirstOrDefault(Function(st) String.Equals(st.Name, stageName.Trim(), StringComparison.CurrentCultureIgnoreCase))
                    If stage Is Nothing Then
                        stats.AddLog(String.Format("Opportunity '{0}': unknown sales stage '{1}'", title, stageName), rowNumber)
                    Else
                        opp.SalesStageId = stage.SalesStageId
                    End If
                End If

                Dim productName As String = UIUtils.GetStr(row, "Product", 255)
                If Not String.IsNullOrEmpty(productName) Then
                    If allItems Is Nothing Then allItems = Items.GetAllItems()
                    Dim product As Item = allItems.FindByNameOrNumber(productName.Trim()).FirstOrDefault()
                    If product Is Nothing Then
                        stats.AddLog(String.Format("Opportunity '{0}': unknown product '{1}'", title, productName), rowNumber)
                    Else
                        opp.ProductId = product.ItemId
                    End If
                End If

                Dim nextStep As String = UIUtils.GetStr(row, "Next Step", 255)
                If Not String.IsNullOrEmpty(nextStep) Then opp.NextStep = nextStep

                ' The description is followed by the note columns, one per line.
                Dim description As New List(Of String)
                Dim text As String = UIUtils.GetStr(row, "Description", -1)
                If Not String.IsNullOrEmpty(text) Then description.Add(text)
                For Each noteColumn As String In noteColumns
                    text = UIUtils.GetStr(row, noteColumn, -1)
                    If Not String.IsNullOrEmpty(text) Then description.Add(text)
                Next
                If description.Count > 0 Then opp.Description = String.Join(Environment.NewLine, description)

                Dim ownerId As Guid? = GetOwnerId(row)
                If ownerId.HasValue Then opp.OwnerId = ownerId.Value

                opp.SaveObject()
                stats.Opportunities.Imported += 1
                imported += 1
                saveResultsWorker.ReportProgress(CInt(100L * rowNumber \ table.Rows.Count), imported)
            Catch ex As Exception
                stats.AddLog(ex, rowNumber)
                stats.Opportunities.Errors += 1
            End Try
        Next
    End Sub

#End Region

#Region "Attachments"

    ''' <summary>
    ''' Uploads the attachment files of the current local database that wait for the server, each
    ''' database in its own upload window: shown with its list and progress, or with silent (the
    ''' sync) only working in the background. Any thread.
    ''' </summary>
    Public Sub ShowUploadAttachments(ByVal silent As Boolean)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Boolean)(AddressOf ShowUploadAttachments), silent)
            Return
        End If
        If WellaBexApp.IsSingleVersion Then Return

        Dim folder As String = AttachmentsHelper.GetTempFolder()
        If String.IsNullOrEmpty(folder) Then Return

        Dim frm As frmUploadAttachments = Nothing
        If uploadAttachmentForms.TryGetValue(folder, frm) AndAlso frm.IsDisposed Then
            frm = Nothing
        End If
        If frm Is Nothing Then
            frm = New frmUploadAttachments(folder)
            uploadAttachmentForms(folder) = frm
        End If

        If Not silent Then
            frm.RefreshList()
            If frm.Visible Then
                frm.Activate()
            Else
                WellaBexApp.CenterFormTo(frm, Me)
                frm.StartPosition = FormStartPosition.Manual
                frm.Show(Me)
            End If
        End If
        frm.StartUpload(silent)
    End Sub

#End Region

End Class
