' Runs a contact, task and meeting synchronization with Outlook on a BackgroundWorker, started by
' the Start button, by DoShow with autoRun, by the retry timer or by the periodic auto-sync timer.
' Run saves the options, resets the progress bar and log, and hands a RunSyncArgs to the worker.
' DoWork gets a sync worker and manager from the callback service, passes every user option to
' SyncContactsEx and returns a RunResult. Progress flows back through ReportProgress and
' SetStatusAndNotify to the status label, the log list and tray balloons. RunWorkerCompleted
' funnels into OnSyncCompleted, which records success or suspends on failure. One shared instance
' is kept, it is hidden rather than closed while auto-sync is on or a run is active, and its
' window handle is forced into existence so worker-thread Invoke calls have a target.
Imports System.IO
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

<System.Security.SecurityCritical()> _
Public Class frmOutlookSync
    Implements IOutlookSyncFormDialog


    ''' <summary>
    ''' Argument passed to RunWorkerAsync; OnTimer is copied into RunResult so completion knows
    ''' whether the auto-sync timer started the run.
    ''' </summary>
    <Serializable()> _
    Private Structure RunSyncArgs
        Public Property UseBeta As Boolean
        Public Property OnTimer As Boolean
    End Structure

    ''' <summary>
    ''' Stored by DoWork in e.Result; an exception caught inside DoWork travels here instead of
    ''' through e.Error, and in that case OnTimer stays False.
    ''' </summary>
    <Serializable()> _
    Private Structure RunResult
        Public Property OnTimer As Boolean
        Public Property Exception As Exception
    End Structure

    ''' <summary>
    ''' Location captured when a run starts and restored by OnSyncCompleted, so the window comes
    ''' back where it was.
    ''' </summary>
    Private lastPoint As Point
    ''' <summary>
    ''' Single form handed out by Instance; it is replaced only after it has been disposed.
    ''' </summary>
    Private Shared _instance As frmOutlookSync
    ''' <summary>
    ''' Every message passed to ShowNotification, in arrival order with its level; cleared when a
    ''' non-retry run starts and shown by the log window.
    ''' </summary>
    Private ReadOnly logMessages As New List(Of KeyValuePair(Of String, TraceLevel))
    ''' <summary>
    ''' Set True by Run before the worker starts; DoWork performs the sync only while it is True.
    ''' </summary>
    Private USE_OUTLOOK As Boolean = False
    Private autoRunAutoClose As Boolean


    ''' <summary>
    ''' Always False, so DoShow takes the modeless ShowWithHost path.
    ''' </summary>
    Private ReadOnly Property IsDialogPreferred() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Resolved from the service map on every access rather than cached.
    ''' </summary>
    Public Shared ReadOnly Property SecurityManager() As ISessionSecurityManager
        Get
            Return GCF.ServiceMap.GetService(Of ISessionSecurityManager)()
        End Get
    End Property

    ''' <summary>
    ''' The first three calls disable and uncheck the import and update boxes the user lacks Create
    ''' or Edit rights for, and always disable the delete boxes; the lines after them set Enabled
    ''' again from the same permissions without touching Checked.
    ''' </summary>
    Private Sub DisableBySettings()
        DisableWhenProhibited(ObjectTypeID.ContactID, chkImportNewContacts, chkFromOutlookUpdateContacts, chkFromOutlookDeleteContacts)
        DisableWhenProhibited(ObjectTypeID.TaskID, chkImportNewTasks, chkFromOutlookUpdateTasks, chkFromOutlookDeleteTasks)
        DisableWhenProhibited(ObjectTypeID.ActivityID, chkImportNewMeetingsFromOutlook, chkFromOutlookUpdateMeetings, chkFromOutlookDeleteMeetings)

        chkImportNewContacts.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Create)
        chkImportNewTasks.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.TaskID, AccessPermissionLevels.Create)
        chkImportNewMeetingsFromOutlook.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.ActivityID, AccessPermissionLevels.Create)

        chkFromOutlookUpdateContacts.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Edit)
        chkFromOutlookUpdateMeetings.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.ActivityID, AccessPermissionLevels.Edit)
        chkFromOutlookUpdateTasks.Enabled = SecurityManager.HasAccessToModule(ObjectTypeID.TaskID, AccessPermissionLevels.Edit)

    End Sub

    ''' <summary>
    ''' Any exception from the security manager counts as not logged in, so OnLoad sends the user to
    ''' the settings dialog instead of failing.
    ''' </summary>
    Private Function IsLoggedIn() As Boolean
        Dim isLogged As Boolean

        Try
            isLogged = SecurityManager.IsLoggedIn()
        Catch ex As Exception
            isLogged = False
        End Try

        Return isLogged
    End Function

    ''' <summary>
    ''' When not logged in the settings dialog comes first and the form then closes, a close that
    ''' FormClosing may turn into a hide.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Try
            If (IsLoggedIn()) Then
                DisableBySettings()
            Else
                ShowSettings()
                Me.Close()
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Delete boxes always receive False, so deleting from Outlook-side changes can never be chosen
    ''' on this form.
    ''' </summary>
    Private Shared Sub DisableWhenProhibited(ByVal typeId As ObjectTypeID, ByVal chkImport As CheckBox, ByVal chkUpdate As CheckBox, ByVal chkDelete As CheckBox)
        DisableWhenProhibited(chkImport, SecurityManager.HasAccessToModule(typeId, AccessPermissionLevels.Create))
        DisableWhenProhibited(chkUpdate, SecurityManager.HasAccessToModule(typeId, AccessPermissionLevels.Edit))
        DisableWhenProhibited(chkDelete, False)
    End Sub
    ''' <summary>
    ''' Disabling also clears the check, so a prohibited option cannot stay selected; enabling
    ''' leaves the check as it was.
    ''' </summary>
    Private Shared Sub DisableWhenProhibited(ByVal chk As CheckBox, ByVal enabled As Boolean)
        If enabled Then
            chk.Enabled = True
        Else
            chk.Enabled = False
            chk.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' A disposed instance is dropped and a new one built after reloading settings, so callers
    ''' never receive a closed form.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As IOutlookSyncFormDialog
        Get
            If (_instance IsNot Nothing) Then
                If (_instance.IsDisposed) Then
                    _instance = Nothing
                End If
            End If

            If (_instance Is Nothing) Then
                My.MySettings.Default.Reload()
                _instance = New frmOutlookSync()
            End If

            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Falls back to an ownerless Show when Show(host) throws and swallows a second failure, so
    ''' callers never see an exception from showing.
    ''' </summary>
    Private Sub ShowWithHost(ByVal host As IWin32Window)
        Try
            Me.Show(host)
        Catch
            Try
                Me.Show()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' With autoRun, a run that starts keeps the form out of sight, but a form without a handle is
    ''' shown and hidden once so later Invoke calls from the worker have a window; if the run does
    ''' not start the form is shown for a manual start.
    ''' </summary>
    Public Sub DoShow(ByVal host As IWin32Window, ByVal autoRun As Boolean) Implements IOutlookSyncFormDialog.DoShow
        Dim showMe As Boolean = True
        If (autoRun) Then
            If (DoRun()) Then
                showMe = False

                'If that did succeed, need to explicitly show and hide the form
                If (Not Me.IsHandleCreated) Then
                    ShowWithHost(host)
                    'Make sure form gets invisible again
                    Me.Hide()
                End If
            End If
            'Otherwise, show the form, so the user can click [Start]
        End If

        ' A disabled form is not shown at all from here.
        If (Me.Enabled) Then
            If (Me.IsDialogPreferred) Then
                Try
                    Me.ShowDialog(host)
                    showMe = False
                Catch
                End Try
            End If
            If (showMe) Then
                ShowWithHost(host)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Backed directly by the worker, so it is True only between RunWorkerAsync and completion.
    ''' </summary>
    Private ReadOnly Property IsRunning() As Boolean Implements IOutlookSyncFormDialog.IsRunning
        Get
            Return BackgroundWorker1.IsBusy
        End Get
    End Property

    ''' <summary>
    ''' Returns False when a run is already going, whereas Run returns True in that case; DoShow
    ''' therefore shows the form instead of treating a busy worker as a fresh start.
    ''' </summary>
    Private Function DoRun() As Boolean Implements IOutlookSyncFormDialog.DoRun
        If IsRunning Then Return False
        Return Run(False)
    End Function

    ''' <summary>
    ''' Returns True when a run was started or one is already running, and False when the callback
    ''' declines through OkToRun or startup fails; with no callback registered the run goes ahead.
    ''' </summary>
    Private Function Run(ByVal onTimer As Boolean) As Boolean
        If (IsRunning) Then Return True
        Dim formCallback As IOutlookSyncFormCallback = frmOutlookSync.GetCallbackService()
        If formCallback Is Nothing OrElse formCallback.OkToRun() Then
            ' Persists the current options before the worker reads them from the shared settings
            ' object.
            My.MySettings.Default.Save()

            lastPoint = Me.Location
            USE_OUTLOOK = True
            If (Not BackgroundWorker1.IsBusy) Then

                pgstatus.Minimum = 0
                pgstatus.Maximum = 100
                pgstatus.Value = 0

                notifyIcon.Visible = True

                ' An enabled retry timer marks this run as a retry, so the log is kept and the
                ' start messages are skipped, leaving the earlier failure visible.
                If Not tmrRetry.Enabled Then
                    'clear log
                    logMessages.Clear()

                    ' Start operation
                    ReportProgress("Starting Wellabex Mail System Synchronization...", TraceLevel.Info)
                    If (USE_OUTLOOK) Then
                        ReportProgress("Starting Outlook manager...", TraceLevel.Verbose)
                    Else
                        ReportProgress("Using Google Calendar...", TraceLevel.Verbose)
                    End If
                End If
                Try
                    ' I also prefer to do this check on main thread, 
                    ' rather than immediately to report any errors to the user and not 
                    ' to the background thread 
                    If (Not USE_OUTLOOK) AndAlso (tmrRetry.Enabled = False) Then
                        ReportProgress("Preauthenticating...", TraceLevel.Verbose)
                    End If

                    Try
                        btnStart.Enabled = False

                        If (Not BackgroundWorker1.IsBusy) Then
                            ' The checkbox and timer flag are copied into a structure because the
                            ' worker thread must not read controls; IsBusy is checked again
                            ' because RunWorkerAsync throws on a busy worker.
                            BackgroundWorker1.RunWorkerAsync(New RunSyncArgs() With {.UseBeta = chkUseBeta.Checked, .OnTimer = onTimer})
                        End If
                    Catch ex As Exception
                        ' A failure to start goes through the same completion path as a failed
                        ' sync, re-enabling Start and marking the form suspended.
                        OnSyncCompleted(onTimer, ex)
                    End Try

                Catch ex As Exception
                    GCF.LogService.ShowEx(ex)
                    OnSyncCompleted(onTimer, ex)
                    Return False
                End Try
            End If
            ' Any pending retry is cancelled once a run has been started or found running.
            Me.tmrRetry.Enabled = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A manual start clears suspension and hides the window; OnSyncCompleted makes it visible
    ''' again because the run is not on a timer.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Me.SetIsSuspended(False)
        Me.Visible = False
        My.MySettings.Default.Save()
        DoRun()
    End Sub
    ''' <summary>
    ''' Verbose messages only reach the status label and log; any other level also raises a tray
    ''' balloon.
    ''' </summary>
    Private Function ShouldNotify(ByVal level As TraceLevel) As Boolean
        Return Not (level = TraceLevel.Verbose)
    End Function
    Private Sub ReportProgress(ByVal s As String)
        ReportProgress(s, TraceLevel.Verbose)
    End Sub

    ''' <summary>
    ''' Re-enters itself on the UI thread through Invoke, and each message advances the bar by 20 up
    ''' to Maximum: starting from 0 the fifth message reaches 100 and later ones leave it there;
    ''' nothing happens after disposal.
    ''' </summary>
    Private Sub ReportProgress(ByVal s As String, ByVal level As TraceLevel)
        If (Not Me.IsDisposed) Then
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String, TraceLevel)(AddressOf ReportProgress), s, level)
            Else
                Trace.WriteLine(s)
                Me.lblStatus.Text = s
                Me.pgstatus.Value = Math.Min(Me.pgstatus.Maximum, Me.pgstatus.Value + 20)
                Me.pgstatus.Update()
                ShowNotification(s, level)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The message is added to the log before the disposal check, so it is recorded even when the
    ''' form is gone; failures are logged rather than thrown because this runs inside progress and
    ''' completion paths.
    ''' </summary>
    Public Sub ShowNotification(ByVal message As String, ByVal traceLevel As TraceLevel)
        Try
            logMessages.Add(New KeyValuePair(Of String, TraceLevel)(message, traceLevel))

            If (Not Me.IsDisposed) Then
                If (Me.InvokeRequired) Then
                    Me.Invoke(New Action(Of String, TraceLevel)(AddressOf ShowNotificationInner), message, traceLevel)
                Else
                    ShowNotificationInner(message, traceLevel)
                End If
            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes an open log window first, then for non-Verbose levels shows a balloon for 3000 ms;
    ''' Error and Warning both get the error icon and every other level the info icon.
    ''' </summary>
    Private Sub ShowNotificationInner(ByVal message As String, ByVal level As TraceLevel)
        Try
            UpdateShowLog()
            EnsureHandleCreated()
            If Not Me.IsDisposed AndAlso ShouldNotify(level) Then
                If Not notifyIcon.Visible Then
                    notifyIcon.Visible = True
                End If
                notifyIcon.BalloonTipText = message
                Select Case level
                    Case TraceLevel.Error
                        notifyIcon.BalloonTipIcon = ToolTipIcon.Error
                    Case TraceLevel.Warning
                        notifyIcon.BalloonTipIcon = ToolTipIcon.Error
                    Case Else
                        notifyIcon.BalloonTipIcon = ToolTipIcon.Info
                End Select
                notifyIcon.ShowBalloonTip(3000)

            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A Windows shutdown always closes. While auto-sync is enabled a close only hides the form so
    ''' the timer keeps running; otherwise a visible form hides instead of closing only while a sync
    ''' runs, and a hidden form refuses to close. After a cancelled close with no run active, status
    ''' text and bar are reset for the next showing.
    ''' </summary>
    Private Sub frmOutlookSync_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.WindowsShutDown Then
            If _autoSyncEnabledDefault Then
                e.Cancel = True
                Me.Visible = False
            Else
                If Me.Visible Then
                    If IsRunning Then
                        e.Cancel = True
                        Me.Visible = False
                    End If
                Else
                    e.Cancel = True
                End If
            End If
            If e.Cancel AndAlso Not BackgroundWorker1.IsBusy Then
                lblStatus.Text = originalStatus
                pgstatus.Value = 0
            End If
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; nothing here touches controls directly, progress goes out through
    ''' OnOutlookManagerProgressReported and the outcome through e.Result.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim syncManager As IContactManagerSyncLogicLegacy = Nothing

        Try
            Dim args As RunSyncArgs = DirectCast(e.Argument, RunSyncArgs)

            If USE_OUTLOOK Then
                Dim formCallback As IOutlookSyncFormCallback = frmOutlookSync.GetCallbackService()
                Dim worker As IOutlookSyncWorker = formCallback.CreateSyncWorker()

                syncManager = formCallback.CreateSyncManager()
                Dim ver As OutlookSyncVersionInfo
                Dim verSeq As Integer

                ' A failed version lookup is treated as sequence 1 so the sync still proceeds; a
                ' sequence of 0 or below skips the sync but still reports success.
                Try
                    ver = worker.OutlookSyncVersionInfo()
                    verSeq = ver.SeqVersion
                Catch ex As Exception
                    verSeq = 1
                End Try

                AddHandler syncManager.ProgressReported, AddressOf OnOutlookManagerProgressReported
                If verSeq > 0 Then
                    Dim anchorValue As DateTime?

                    ' With anchoring off the anchor stays Nothing, and SyncContactsEx gets no
                    ' anchor.
                    If My.MySettings.Default.OutlookSyncAnchorUse Then
                        anchorValue = My.MySettings.Default.OutlookSyncAnchorValue
                    End If

                    ' Taken before the sync starts, so changes made while it runs fall inside the
                    ' next anchored window.
                    Dim currenTime As DateTime = DateTime.UtcNow

                    ' Arguments are positional, so their order must match SyncContactsEx; the
                    ' three literal False values sit between the export options and the to-Outlook
                    ' delete options.
                    syncManager.SyncContactsEx(worker, _
                       My.MySettings.Default.ImportNewContactsFromOutlook, _
                       My.MySettings.Default.ImportNewTasksFromOutlook, _
                       My.MySettings.Default.ImportNewMeetingsFromOutlook, _
                       My.MySettings.Default.ExportNewContactsToOutlook, _
                       My.MySettings.Default.ExportNewTasksToOutlook, _
                       My.MySettings.Default.ExportNewMeetingsToOutlook, _
                       False, False, False, _
                       My.MySettings.Default.ToOutlookDeleteContacts, _
                       My.MySettings.Default.ToOutlookDeleteTasks, _
                       My.MySettings.Default.ToOutlookDeleteMeetings, _
                       My.MySettings.Default.FromOutlookUpdateContacts, _
                       My.MySettings.Default.FromOutlookUpdateTasks, _
                       My.MySettings.Default.FromOutlookUpdateMeetings, _
                       My.MySettings.Default.ToOutlookUpdateContacts, _
                       My.MySettings.Default.ToOutlookUpdateTasks, _
                       My.MySettings.Default.ToOutlookUpdateMeetings, _
                       My.MySettings.Default.OutlookSyncDedupContactsByName, _
                       My.MySettings.Default.OutlookSyncDedupContactsByEmail, _
                       My.MySettings.Default.OutlookSyncOverwriteContactFileAs, _
                       My.MySettings.Default.MirrorMeetingsFromOutlook, _
                       anchorValue)

                    ' The anchor only advances after SyncContactsEx returns without throwing and
                    ' only when anchoring was in use.
                    If anchorValue.HasValue Then
                        My.MySettings.Default.OutlookSyncAnchorValue = currenTime
                        My.MySettings.Default.Save()
                    End If
                End If
                e.Result = New RunResult() With {.OnTimer = args.OnTimer}
            End If
        Catch ex As Exception
            ' This path leaves OnTimer False, so a failed timer run is completed like a manual one
            ' and makes the form visible.
            e.Result = New RunResult() With {.Exception = ex}
        Finally
            ' The handler is removed and the manager disposed on every path, including failures
            ' before SyncContactsEx.
            If (syncManager IsNot Nothing) Then
                RemoveHandler syncManager.ProgressReported, AddressOf OnOutlookManagerProgressReported
                Dim disposable As System.IDisposable = TryCast(syncManager, IDisposable)

                If (disposable IsNot Nothing) Then
                    disposable.Dispose()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Called on the worker thread by the sync manager; BackgroundWorker.ReportProgress raises
    ''' ProgressChanged back on the thread that started the worker.
    ''' </summary>
    Private Sub OnOutlookManagerProgressReported(ByVal sender As [Object],
                                                 ByVal args As LongOperationEventArgs)
        ' Propagate event to UI thread
        Me.BackgroundWorker1.ReportProgress(args.ProgressMeter, args.State)
    End Sub
    ''' <summary>
    ''' If completion arrives off the UI thread it re-enters through Invoke; an exception that
    ''' escaped DoWork arrives in e.Error and is completed as a non-timer run.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If Me.InvokeRequired Then
            Me.Invoke(New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BackgroundWorker1_RunWorkerCompleted), sender, e)
        Else
            Dim ex As Exception
            Dim onTimer As Boolean

            btnStart.Enabled = True

            If (e.Error IsNot Nothing) Then
                ex = e.Error
                onTimer = False
            Else
                Dim runResult As RunResult = DirectCast(e.Result, RunResult)
                ex = runResult.Exception
                onTimer = runResult.OnTimer
            End If

            OnSyncCompleted(onTimer, ex)
        End If
    End Sub
    ''' <summary>
    ''' May return Nothing; Run and OnSyncCompleted check for that before use.
    ''' </summary>
    Public Shared Function GetCallbackService() As IOutlookSyncFormCallback
        Return GCF.ServiceMap.GetService(Of IOutlookSyncFormCallback)()
    End Function

    ''' <summary>
    ''' Hides the tray icon and, for manual runs, the form becomes visible again; ReportProgress
    ''' further down turns the icon back on for its balloon.
    ''' </summary>
    Private Sub OnSyncCompleted(ByVal onTimer As Boolean, ByVal ex As Exception)
        notifyIcon.Visible = False
        If Not onTimer Then
            Me.Visible = True
        End If
        Dim showForm As Boolean = False

        If ex Is Nothing Then
            ' Local time, unlike the UTC anchor written by DoWork.
            My.MySettings.Default.OutlookSyncLastTime = DateTime.Now
            My.MySettings.Default.Save()

            Dim formCallback As IOutlookSyncFormCallback = frmOutlookSync.GetCallbackService()

            If formCallback IsNot Nothing Then
                formCallback.OnSyncSuccess()
            End If

            ReportProgress("Successfully completed", TraceLevel.Info)
            pgstatus.Value = 100
            pgstatus.Update()
            ' Timer runs stay hidden, auto-close requests a close that FormClosing may turn into a
            ' hide, and otherwise the form is re-shown only if already visible.
            If onTimer Then
                showForm = False
                ' check the auto-close flag 
            ElseIf chkAutoClose.Checked Then
                Me.Close()
                showForm = False
            Else
                showForm = Me.Visible
            End If
        Else
            Dim formCallback As IOutlookSyncFormCallback = frmOutlookSync.GetCallbackService()

            If formCallback IsNot Nothing Then
                formCallback.OnSyncFailure()
            End If

            GCF.LogService.Log(ex, "Outlook sync form")
            ReportProgress(GCF.LogService.GetExceptionMessage(ex, ExceptionContext.UserMessage), TraceLevel.Error)
            ' Marks the form suspended, visible to callers through IsSuspended, and reveals the
            ' suspended notice when auto-start is on; the form is always shown after a failure.
            Me.SetIsSuspended(True)
            showForm = True
        End If
        If Not Me.IsDisposed Then
            Me.Opacity = 1
            Me.Location = lastPoint
            '  need this here, otherwise close button will remain disabled.
            Me.Enabled = True
            If showForm Then
                Me.Show()
                Me.BringToFront()
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a percentage prefix only for positive values, then appends the state text: 40 with
    ''' "Contacts" gives "40% complete Contacts", while 0 with no state produces nothing and nothing
    ''' is shown.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Dim message As String

        If (e.ProgressPercentage > 0) Then
            message = e.ProgressPercentage.ToString() + "% complete "
        Else
            message = ""
        End If

        If (e.UserState IsNot Nothing) Then
            message += CStr(e.UserState)
        End If
        If (message.Length > 0) Then
            SetStatusAndNotify(message)
        End If

    End Sub


    ''' <summary>
    ''' Uses Verbose, so progress text updates the label and log without balloons and without moving
    ''' the bar.
    ''' </summary>
    Private Sub SetStatusAndNotify(message As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf SetStatusAndNotify), message)
        Else
            If (Not Me.IsDisposed) Then
                Me.lblStatus.Text = message
                ShowNotification(message, TraceLevel.Verbose)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal; on OK the labels are reformatted and the permission-based checkboxes re-evaluated
    ''' when a session exists.
    ''' </summary>
    Private Sub ShowSettings()
        Using dlg As New frmOutlookSyncSettings
            ' .NET keeps a dialog centred on its owner inside the owner's screen; Mono centres it on the owner even
            ' off the screen, as at the first start, when OnLoad runs while EnsureHandleCreated shows this form at -10000.
            AddHandler dlg.Shown, Sub()
                                      ' Clamps the dialog into the working area: with an area
                                      ' spanning 0 to 1920 and a 400-wide dialog at Left -10200,
                                      ' the new Left is Max(0, Min(-10200, 1520)) = 0.
                                      Dim area = Screen.FromControl(dlg).WorkingArea
                                      dlg.Location = New Drawing.Point(Math.Max(area.Left, Math.Min(dlg.Left, area.Right - dlg.Width)),
                                                                       Math.Max(area.Top, Math.Min(dlg.Top, area.Bottom - dlg.Height)))
                                  End Sub
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DoFormatSettings()
                If IsLoggedIn() Then
                    DisableBySettings()
                End If
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Also wired to the date range label, so clicking the range opens the settings.
    ''' </summary>
    Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSettings.Click, lblDateRange.Click
        Try
            ShowSettings()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Re-entrance guard for tmrRetry_Tick, cleared in Finally even when DoRun throws.
    ''' </summary>
    Private inRetryTimer As Boolean

    Private Sub tmrRetry_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRetry.Tick
        If Not inRetryTimer Then
            Try
                inRetryTimer = True
                DoRun()
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
            Finally
                inRetryTimer = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The delete-from-Outlook boxes start unchecked and disabled, and the meeting and task delete
    ''' settings are forced off in memory.
    ''' </summary>
    Private Sub frmOutlookSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        chkFromOutlookDeleteContacts.Checked = False
        chkFromOutlookDeleteContacts.Enabled = False
        chkFromOutlookDeleteMeetings.Enabled = False
        chkFromOutlookDeleteMeetings.Checked = False
        chkFromOutlookDeleteTasks.Checked = False
        chkFromOutlookDeleteTasks.Enabled = False
        My.MySettings.Default.FromOutlookDeleteMeetings = False
        My.MySettings.Default.FromOutlookDeleteTasks = False
    End Sub

    ''' <summary>
    ''' Affects visibility only; the hidden meeting boxes keep their checked state and those
    ''' settings are still passed to SyncContactsEx.
    ''' </summary>
    Private Sub chkMirrorMeetingsFromOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMirrorMeetingsFromOutlook.CheckedChanged
        Dim showMeetingOptions As Boolean = Not chkMirrorMeetingsFromOutlook.Checked
        chkExportNewMeetingsToOutlook.Visible = showMeetingOptions
        chkFromOutlookDeleteMeetings.Visible = showMeetingOptions
        chkFromOutlookUpdateMeetings.Visible = showMeetingOptions
        chkImportNewMeetingsFromOutlook.Visible = showMeetingOptions
        chkToOutlookDeleteMeetings.Visible = showMeetingOptions
        chkToOutlookUpdateMeetings.Visible = showMeetingOptions
        chkExportNewMeetingsToOutlook.Visible = showMeetingOptions
    End Sub

#Region "Expandable view"
    ''' <summary>
    ''' Starts False, so the constructor's AdjustHeight call opens the form collapsed.
    ''' </summary>
    Private isExpanded As Boolean
    ''' <summary>
    ''' Space below tblDetails in the designer layout, measured once in the constructor and added to
    ''' whichever control ends the visible area.
    ''' </summary>
    Private topGap As Integer

    Private Sub btnDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        isExpanded = Not isExpanded
        AdjustHeight()
    End Sub

    ''' <summary>
    ''' Expanding sets the height to tblDetails.Bottom plus topGap and lifts the form by any
    ''' overflow: a bottom of 1100 with a working area ending at 1040 moves it up 60. Collapsing
    ''' keeps the bottom edge anchored when it was within 10 pixels of the working-area bottom.
    ''' </summary>
    Private Sub AdjustHeight()


        Dim scr As Screen = Screen.FromControl(Me)
        Dim workingAreaBottom As Integer = scr.WorkingArea.Bottom
        If (isExpanded) Then
            Me.Height = tblDetails.Bottom + topGap
            If (Me.Bottom > workingAreaBottom) Then
                Me.Top -= Me.Bottom - workingAreaBottom
            End If
            Me.btnDetail.Text = "<< Hide"
        Else
            Dim wasOnBottom As Boolean = Me.Bottom >= workingAreaBottom - 10 AndAlso Me.Bottom <= workingAreaBottom + 10

            Dim oldBottom As Integer = Me.Bottom
            Me.Height = panelHeaderLow.Bottom + topGap
            If (wasOnBottom) Then
                Me.Top = oldBottom - Me.Height
            End If
            Me.btnDetail.Text = "Details >>"
        End If
    End Sub
#End Region

    Private Sub frmOutlookSync_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon brings a hidden form back into view.
    ''' </summary>
    Private Sub notifyIcon_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' topGap is taken from the designer layout before collapsing, so AdjustHeight can later
    ''' restore the full height. The title is a format whose placeholder gets the version text or an
    ''' empty string, with failures ignored; originalStatus is kept for the reset in FormClosing.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        topGap = Me.Height - tblDetails.Bottom
        AdjustHeight()
        DoFormatSettings()
        Dim versionNo As String = ""
        Try
            Dim appInfo As IApplicationInfo = Nothing
            GCF.GetService(Of IApplicationInfo)(appInfo)
            If appInfo IsNot Nothing Then
                versionNo = String.Format("v.{0} {1}", appInfo.ApplicationVersion, appInfo.ApplicationName)
            End If
        Catch
        End Try
        Try
            Me.Text = String.Format(Me.Text, versionNo)
        Catch
        End Try

        originalStatus = lblStatus.Text
        SetAutoSyncEnabled(_autoSyncEnabledDefault)

    End Sub

    ''' <summary>
    ''' Designer texts containing placeholders are saved on first use, because after formatting the
    ''' placeholders are gone and later refreshes need the original mask.
    ''' </summary>
    Private lastSyncMask As String
    Private lastDateRangeMask As String
    Private Sub DoFormatSettings()
        If String.IsNullOrEmpty(lastSyncMask) Then
            lastSyncMask = lblAutoSync.Text
        End If
        lblAutoSync.Text = String.Format(lastSyncMask, My.MySettings.Default.OutlookSyncIntervalMin)


        If String.IsNullOrEmpty(lastDateRangeMask) Then
            lastDateRangeMask = lblDateRange.Text
        End If
        Dim today = DateTime.Today
        ' The range runs OutlookSyncCalendarBack days before today to OutlookSyncCalendarForward
        ' days after: back 30 and forward 60 give today minus 30 days to today plus 60 days.
        lblDateRange.Text = String.Format(lastDateRangeMask, today.AddDays(-My.MySettings.Default.OutlookSyncCalendarBack), today.AddDays(My.MySettings.Default.OutlookSyncCalendarForward))
    End Sub

    Private Shared Function IsMask(mask As String) As Boolean
        Return mask.Contains("{0}")
    End Function
    ''' <summary>
    ''' Shared, so the suspended state survives replacement of the form instance.
    ''' </summary>
    Private Shared _isSuspended As Boolean

    ''' <summary>
    ''' The notice is formatted only while it still holds the placeholder, so the Start button text
    ''' is inserted on the first suspension and reused afterwards.
    ''' </summary>
    Private Sub SetIsSuspended(ByVal value As Boolean)
        _isSuspended = value
        If value AndAlso IsMask(lblAutoSyncSuspended.Text) Then
            lblAutoSyncSuspended.Text = String.Format(lblAutoSyncSuspended.Text, btnStart.Text)
        End If
        lblAutoSyncSuspended.Visible = value AndAlso My.MySettings.Default.OulookSyncAutoStart
    End Sub

    Public ReadOnly Property IsSuspended() As Boolean Implements IOutlookSyncFormDialog.IsSuspended
        Get
            Return _isSuspended
        End Get
    End Property

    ''' <summary>
    ''' Shared, so a new instance from Instance starts with the value last passed to
    ''' SetAutoSyncEnabled.
    ''' </summary>
    Private Shared _autoSyncEnabledDefault As Boolean

    ''' <summary>
    ''' Besides switching the timer, it always hides and unchecks auto-close.
    ''' </summary>
    Public Sub SetAutoSyncEnabled(ByVal enable As Boolean) Implements IOutlookSyncFormDialog.SetAutoSyncEnabled
        tmrAutoSync.Enabled = enable
        _autoSyncEnabledDefault = enable
        chkAutoClose.Visible = False
        chkAutoClose.Checked = False
        ' the handle has to be created, even though the form stays invisible, otherwise Control.Invoke in Thread method fails
        EnsureHandleCreated()
    End Sub

    ''' <summary>
    ''' Showing at -10000 and hiding at once creates the handle without a visible flash; the form is
    ''' then centred in the primary working area, for example Left 710 for a 500-wide form on a
    ''' 1920-wide area.
    ''' </summary>
    Private Sub EnsureHandleCreated()
        If Not Me.IsDisposed AndAlso Not Me.IsHandleCreated Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Drawing.Point(-10000, -10000)
            Me.Show()
            Me.Hide()
            Dim rc = Screen.PrimaryScreen.WorkingArea
            Me.Location = New Drawing.Point(rc.Left + CInt((rc.Width - Me.Width) / 2), rc.Top + CInt((rc.Height - Me.Height) / 2))
        End If
    End Sub


    ''' <summary>
    ''' Starts at construction time, so the first tick with auto-start on triggers a run.
    ''' </summary>
    Private dtNextAutoSync As DateTime = DateTime.Now

    Private originalStatus As String

    Private Sub tmrAutoSync_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAutoSync.Tick
        If My.MySettings.Default.OulookSyncAutoStart AndAlso dtNextAutoSync < DateTime.Now Then
            ' The next due time is set before Run, so a declined or failed start still waits a
            ' full OutlookSyncIntervalMin.
            dtNextAutoSync = DateTime.Now.Add(TimeSpan.FromMinutes(My.MySettings.Default.OutlookSyncIntervalMin))
            Run(True)
        End If
    End Sub

    ''' <summary>
    ''' Created lazily by ShowLogs and replaced once the user has closed and disposed it.
    ''' </summary>
    Private frmShowLog As Form
    Private txtShowLog As TextBox
    ''' <summary>
    ''' With no open log window, False does nothing; with one already open, it is refreshed and
    ''' shown whatever the argument.
    ''' </summary>
    Private Sub ShowLogs(ByVal show As Boolean)
        If (frmShowLog IsNot Nothing) AndAlso frmShowLog.IsDisposed Then
            frmShowLog = Nothing
        End If

        If (Me.frmShowLog Is Nothing) Then
            If Not show Then Return
            Me.frmShowLog = New Form()
            Me.frmShowLog.Text = "Wellabex Mail Synchronization Logs"
            Me.frmShowLog.StartPosition = FormStartPosition.CenterScreen
            Me.frmShowLog.TopMost = True
            Me.frmShowLog.FormBorderStyle = FormBorderStyle.SizableToolWindow

            Me.txtShowLog = New TextBox()
            Me.txtShowLog.Multiline = True
            Me.txtShowLog.Dock = DockStyle.Fill
            Me.txtShowLog.ReadOnly = True
            Me.txtShowLog.ScrollBars = ScrollBars.Both
            UpdateShowLog()
            Me.frmShowLog.Controls.Add(Me.txtShowLog)

            Me.frmShowLog.Show(Me)
        Else
            UpdateShowLog()
            Me.frmShowLog.Show()
        End If
    End Sub

    ''' <summary>
    ''' Replaces every line from logMessages on each notification and puts the caret back where it
    ''' was, so reading position survives updates.
    ''' </summary>
    Private Sub UpdateShowLog()
        If Me.txtShowLog IsNot Nothing AndAlso Not Me.txtShowLog.IsDisposed Then
            Dim ar As String() = (From x In Me.logMessages Select x.Key).ToArray

            ' Save current caret position
            Dim loc As Integer = Me.txtShowLog.SelectionStart
            Me.txtShowLog.Lines = ar
            ' Restore caret position
            Me.txtShowLog.SelectionStart = loc

        End If
    End Sub

    Private Sub lnkShowSyncLog_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowSyncLog.LinkClicked
        ShowLogs(True)
    End Sub
End Class
