' Hosts a DevExpress scheduler as a calendar content view, while derived classes supply the
' records through the abstract fetch, write, delete, edit and create members. Appointments are
' loaded lazily: the storage's FetchAppointments event asks only for the part of each requested
' range not already fetched, and the ranges already loaded are kept in _datesCached. A full
' refresh clears that cache inside a no-refresh scope, and the storage and scheduler reload once
' the outermost scope closes. User edits, resizes and deletions flow from storage events back to
' the derived class, and deletions are confirmed and authorized first. Snoozed reminder times are
' kept per appointment Guid so that an appointment fetched again keeps its later alert time.
Imports DevExpress.XtraScheduler
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.BusinessLayer.Services
Imports DevExpress.XtraScheduler.Services
Imports ALLALIO
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraScheduler.Reporting

Partial Public MustInherit Class ScheduleDevXView : Inherits ContentViewControl

    ''' <summary>
    ''' What each calendar view does with its own records: fetch the appointments of a date range,
    ''' write back, delete or edit an appointment, and create a new one (Nothing appointment: from
    ''' the start and end the user picked).
    ''' </summary>
    Protected MustOverride Function FetchAppointments(ByVal dateMin As Date, ByVal dateMax As Date) As IEnumerable(Of DevExpress.XtraScheduler.Appointment)
    ''' <summary>
    ''' Called after a resize and for every changed appointment with a Guid id, so it may run more
    ''' than once for a single user action.
    ''' </summary>
    Protected MustOverride Sub UpdateDbFromAppointment(ByVal obj As DevExpress.XtraScheduler.Appointment)
    Protected MustOverride Sub DeleteAppointmentInDb(ByVal obj As DevExpress.XtraScheduler.Appointment)
    ''' <summary>
    ''' Called from EditAppointmentFormShowing, which passes the scheduler's read-only flag and
    ''' ignores the returned value.
    ''' </summary>
    Protected MustOverride Function UiEdit(ByVal app As DevExpress.XtraScheduler.Appointment, ByVal openReadOnly As Boolean) As Boolean
    ''' <summary>
    ''' Called from InitNewAppointment with Nothing as the appointment, so the new record is built
    ''' only from the start, end and resource the user picked.
    ''' </summary>
    Protected MustOverride Function CreateNewAppointment(ByVal start As Date, ByVal [end] As Date, ByVal appointment As DevExpress.XtraScheduler.Appointment, ByVal resourceID As Object) As Boolean

    ''' <summary>
    ''' Nesting depth of no-refresh scopes. While it is above zero, FetchAppointments returns at
    ''' once, and the storage and scheduler are refreshed only when it drops back to zero.
    ''' </summary>
    Private noDataRefreshLevel As Integer
    ''' <summary>
    ''' Ids of the visible resources, filled only while a print or print preview runs. Nothing means
    ''' FilterAppointment lets every appointment through.
    ''' </summary>
    Private filterResourceIds As List(Of Object)
    ''' <summary>
    ''' The view opens on today's date; the settings loaded later may change the visible layout.
    ''' </summary>
    Public Sub New()

        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Schedule.GoToDate(Date.Today)

    End Sub

#Region " Properties "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.CalendarID
        End Get
    End Property

    ''' <summary>
    ''' The id of the first selected appointment's bound row, if that row implements IHasId;
    ''' otherwise Nothing. The setter does nothing, so selection cannot be driven through this
    ''' property.
    ''' </summary>
    Public Overrides Property CurrentId() As Object
        Get
            If Schedule.SelectedAppointments.Count > 0 Then
                Dim obj = TryCast(Schedule.SelectedAppointments(0).GetRow(Schedule.Storage), IHasId)
                If Not obj Is Nothing Then Return obj.Id
            End If
            Return Nothing
        End Get
        Set(ByVal Value As Object)
        End Set
    End Property

#Region " Data Provider Refresh "

    ''' <summary>
    ''' Each call raises the level by one. The returned object wraps DecreaseNoRefreshLevel, and
    ''' RaiseRefresh uses it in a Using block so the level stays raised for the block's duration.
    ''' </summary>
    Protected Function GetNoDataRefreshScope() As IDisposable
        noDataRefreshLevel += 1
        Return GCF.ControlFlow.AsDisposable(New Action(AddressOf DecreaseNoRefreshLevel))
    End Function

    Private Sub DecreaseNoRefreshLevel()
        ' Clamped at zero, so an extra decrease cannot push the level negative and block later
        ' refreshes. Only the step that reaches zero triggers the reload.
        noDataRefreshLevel = Math.Max(0, noDataRefreshLevel - 1)
        If noDataRefreshLevel = 0 Then
            SchedulerStorage1.RefreshData()
            Schedule.RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Marshals itself onto the UI thread first. It skips the reset only when the state service
    ''' exists and forbids data refresh.
    ''' </summary>
    Protected Friend Overrides Sub RaiseRefresh()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf RaiseRefresh))
            Return
        End If

        Dim svc = Me.Schedule.GetService(Of ISchedulerStateService)()
        If svc Is Nothing OrElse svc.IsDataRefreshAllowed Then
            Using GetNoDataRefreshScope()
                ' Clearing the cache and the appointments inside the scope means the fetches
                ' raised by the base call return early. When the scope ends, the refresh at level
                ' zero fetches every visible range anew, because no range is recorded as loaded.
                _datesCached.Clear()
                SchedulerStorage1.Appointments.Clear()
                MyBase.OnDataProviderChanged()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Refreshing is deferred to the timer, so callers inside storage events do not refresh
    ''' synchronously. Passing False means this path never clears ForceReloadAppointments.
    ''' </summary>
    Protected Sub RefreshData()
        refreshDataArg = False
        tmrRefreshData.Start()
    End Sub

    Private refreshDataArg As Boolean
    ''' <summary>
    ''' Returns False whenever the refresh is not allowed or throws, and the timer then tries again.
    ''' The state service must exist here, unlike in RaiseRefresh, where a missing service still
    ''' permits the reset.
    ''' </summary>
    Private Function RefreshDataAsync(ByVal setForce As Boolean) As Boolean
        Dim svc = Me.Schedule.GetService(Of ISchedulerStateService)()
        If Not svc Is Nothing AndAlso svc.IsDataRefreshAllowed Then
            Try
                SchedulerStorage1.RefreshData()
            Catch ex As Exception
                LogService.Log(ex)
                Return False
            End Try
            ' Checked again after the storage refresh, which may itself change whether data
            ' refresh is allowed.
            If svc.IsDataRefreshAllowed Then
                Try
                    Schedule.RefreshData()
                Catch ex As Exception
                    LogService.Log(ex)
                    Return False
                End Try
            Else
                Return False
            End If
            ' setForce comes from refreshDataArg, which RefreshData always sets to False.
            If setForce Then ForceReloadAppointments = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' RaiseRefresh calls the base OnDataProviderChanged, not this override, so the two methods do
    ''' not recurse.
    ''' </summary>
    Protected Overrides Sub OnDataProviderChanged()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf OnDataProviderChanged))
            Return
        End If
        ' After reloading, the permissions are reapplied: edit, drag, resize, copy and create are
        ' all enabled or all disabled together, depending on the user's CanEdit access to this
        ' module.
        RaiseRefresh()

        Me.Schedule.OptionsCustomization.AllowAppointmentMultiSelect = False

        Dim editAllowed As DevExpress.XtraScheduler.UsedAppointmentType = _
            If(WellaBexApp.HasAccessToModule(Me.ObjectTypeID, AccessPermissionLevels.CanEdit),
            DevExpress.XtraScheduler.UsedAppointmentType.All,
            DevExpress.XtraScheduler.UsedAppointmentType.None)
        Schedule.OptionsCustomization.AllowAppointmentEdit = editAllowed
        Schedule.OptionsCustomization.AllowAppointmentDragBetweenResources = DevExpress.XtraScheduler.UsedAppointmentType.None
        Schedule.OptionsCustomization.AllowInplaceEditor = DevExpress.XtraScheduler.UsedAppointmentType.None
        Schedule.OptionsCustomization.AllowAppointmentDrag = editAllowed
        Schedule.OptionsCustomization.AllowAppointmentResize = editAllowed
        Schedule.OptionsCustomization.AllowAppointmentCopy = editAllowed
        Schedule.OptionsCustomization.AllowAppointmentCreate = editAllowed
        ' Custom hands the decision to the AllowAppointmentDelete handler, which always allows it.
        ' Confirmation and authorization happen instead in AppointmentDeleting or in Delete.
        Schedule.OptionsCustomization.AllowAppointmentDelete = DevExpress.XtraScheduler.UsedAppointmentType.Custom
    End Sub

#End Region

    Public Overrides Function GetDefinedViews() As FolderView()
        Return New FolderView() _
        {New FolderView("Day/Week/Month", ContentViewType.ScheduleView, "")}
    End Function

    Public Overrides ReadOnly Property ItemCount() As Integer
        Get
            ' Counts the rows of the bound appointment data source, not the appointments currently
            ' fetched into the storage.
            Return DirectCast(Schedule.Storage.Appointments.DataSource, ICollection).Count
        End Get
    End Property

    Public Overrides ReadOnly Property Printable() As Boolean
        Get
            Return Me.Schedule.IsPrintingAvailable
        End Get
    End Property

    ''' <summary>
    ''' Only resources marked Visible are recorded, so the printout holds only appointments of
    ''' resources the user is showing.
    ''' </summary>
    Private Sub CollectFilterResourceIds()
        filterResourceIds = New List(Of Object)
        For i = 0 To Me.SchedulerStorage1.Resources.Count - 1
            Dim res = SchedulerStorage1.Resources(i)
            If res.Visible Then
                filterResourceIds.Add(res.Id)
            End If
        Next
    End Sub

    Private Sub ReleaseFilterResoureIds()
        filterResourceIds = Nothing
    End Sub
    ''' <summary>
    ''' The filter list exists only for the duration of the print preview. The Finally block drops
    ''' it even on error, so the on-screen view is not left filtered.
    ''' </summary>
    Public Overrides Sub PrintPreview(ByVal ownerForm As System.Windows.Forms.Form)
        CollectFilterResourceIds()
        Try
            Me.Schedule.ShowPrintPreview()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            ReleaseFilterResoureIds()
        End Try
    End Sub

    Public Overrides Sub Print()
        CollectFilterResourceIds()
        Try
            Me.Schedule.Print()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            ReleaseFilterResoureIds()
        End Try
    End Sub

    Private _inDelete As Boolean
    Protected Function MarkInDelete() As IDisposable
        ' The lambda sets _inDelete to the negation of the Boolean it receives. While _inDelete is
        ' set, SaveAndRefresh and AppointmentDeleting return at once.
        Return GCF.ControlFlow.AsDisposable(Sub(x As Boolean) _inDelete = Not x)
    End Function

    ''' <summary>
    ''' Asks one confirmation question for the whole selection, then deletes inside a single
    ''' authorization scope. The per-appointment prompt in AppointmentDeleting is suppressed by
    ''' _inDelete.
    ''' </summary>
    Public Overrides Sub Delete()
        Try
            Dim apps = Me.Schedule.SelectedAppointments.ToArray
            If Not apps.Any Then Return

            Dim msg As String
            If apps.Count = 1 Then
                msg = String.Format("Delete appointment {0}?", apps(0).Subject)
            Else
                msg = String.Format("Delete {0:#,##0} selected appointments?", apps.Count)
            End If
            If WellaBex.Application.WellaBexApp.Show(msg, MessageBoxButtons.OKCancel,
                                               MessageBoxIcon.Question) <> DialogResult.OK Then
                Return
            End If


            Using MarkInDelete()
                Using ds = ConnectionManager.AuthorizeDeleteScope(String.Format("UI allowed deletion of {0} items", apps.Count))
                    ' Each app.Delete removes the appointment from the storage.
                    ' AppointmentsDeleted then drops its snooze entry and calls
                    ' DeleteAppointmentInDb.
                    For i = apps.Count - 1 To 0 Step -1
                        Dim app = apps(i)

                        ' Every id is authorized within the shared scope before its Delete call.
                        ConnectionManager.AuthorizeDelete(CType(app.Id, Guid), ds)
                        app.Delete()
                    Next
                End Using
            End Using

            ' Called after the delete scope has been disposed, so the save and the refresh run
            ' once for the whole batch.
            Me.SaveAndRefresh()
        Catch ex As Exception
            LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub SaveAndRefresh()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf Me.SaveAndRefresh))
            Return
        End If
        ' While a bulk delete is in progress this returns, and the caller saves once afterwards.
        If Me._inDelete Then Return

        ' Saveable data sources are saved and their bindings updated; any other data source gets a
        ' full folder refresh. Both paths then schedule an appointment refresh.
        If TypeOf DataSource Is IClaritySaveable Then
            DirectCast(DataSource, IClaritySaveable).SaveObject()
            WellaBexApp.MainForm.UpdateCurrentBindings()
        Else
            WellaBexApp.MainForm.UpdateCurrentFolder(True)
        End If
        Me.RefreshData()
        Me.OnCurrentItemChanged(EventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property ControlCommandManager() As Janus.Windows.UI.CommandBars.UICommandManager
        Get
            Return commandManager
        End Get
    End Property

#Region " GUI State "

    Public Overrides Function UpdateChanges() As Boolean
        Return True
    End Function

    Private _loading As Boolean
    Public Overrides Sub SaveSettings()
        ' While a layout is being restored, a change of active view would reach SaveSettings
        ' through OnScheduleViewChanged. This guard keeps that half-restored state from being
        ' written back.
        If _loading Then Return
        Dim vs As ConfigDataSet.ContentViewSettingsRow
        ' GetType returns the runtime type, so each derived calendar view keeps its own settings
        ' row, keyed by its full type name.
        Dim typeName As String = MyClass.GetType.FullName
        vs = WellaBexApp.ConfigDataSet.ContentViewSettings.FindByViewName(typeName)
        If vs Is Nothing Then
            vs = WellaBexApp.ConfigDataSet.ContentViewSettings.AddContentViewSettingsRow(typeName, "", True, _
                                                                                              Me.ShowDetailsPanel, Me.ShowTabsPanel)
        End If
        vs.BeginEdit()
        Using strm As New IO.MemoryStream
            Me.Schedule.SaveLayoutToStream(strm)
            ' The scheduler layout is stored as Base64 text of the layout stream, and LoadSettings
            ' decodes it the same way.
            vs.Layout = Convert.ToBase64String(strm.ToArray)
        End Using
        vs.FilterEditor = True
        vs.DetailsPanel = Me.ShowDetailsPanel
        vs.TabsPanel = Me.ShowTabsPanel
        vs.EndEdit()
    End Sub

    Private _noLoadSettings As Boolean
    ''' <summary>
    ''' The flag makes LoadSettings return during base activation, so activating the view does not
    ''' reapply the stored layout.
    ''' </summary>
    Public Overrides Sub OnContentViewActivate()
        _noLoadSettings = True
        Try
            MyBase.OnContentViewActivate()
        Finally
            _noLoadSettings = False
        End Try
    End Sub

    Public Overrides Sub LoadSettings()
        If _noLoadSettings Then Return

        Dim vs As ConfigDataSet.ContentViewSettingsRow
        Dim typeName As String = MyClass.GetType.FullName
        vs = WellaBexApp.ConfigDataSet.ContentViewSettings.FindByViewName(typeName)

        ' Layout, reminders and panel visibility are applied only when a stored row with a
        ' non-empty layout exists. An unreadable layout is ignored and the remaining settings are
        ' still applied.
        If Not vs Is Nothing AndAlso Not vs.IsLayoutNull AndAlso vs.Layout.Length > 0 Then
            Try
                Me._loading = True
                Using strm As New IO.MemoryStream(Convert.FromBase64String(vs.Layout))
                    Schedule.RestoreLayoutFromStream(strm)
                End Using
            Catch
                'continue reseting settings
            Finally
                Me._loading = False
            End Try

            ' Reminders are turned on only in this branch; the storage checks them every 1500 ms.
            Schedule.Storage.EnableReminders = True
            Schedule.Storage.RemindersCheckInterval = 1500

            ShowDetailsPanel = vs.DetailsPanel
            ShowTabsPanel = vs.TabsPanel

        End If

        ' Work time, grouping, time rulers and time display are applied on every load, including
        ' when nothing was stored, so they override whatever the restored layout contained.
        Dim workTime As New TimeOfDayInterval
        workTime.Start = Meetings.WORKING_DAY_START
        workTime.End = Meetings.WORKING_DAY_END
        Schedule.Views.TimelineView.WorkTime = workTime
        Schedule.Views.DayView.WorkTime = workTime
        Schedule.Views.WorkWeekView.WorkTime = workTime
        Schedule.GroupType = DevExpress.XtraScheduler.SchedulerGroupType.Date
        Schedule.DayView.StatusLineWidth = 0
        Schedule.WorkWeekView.StatusLineWidth = 0
        Schedule.DayView.TimeRulers.Clear()
        Schedule.DayView.TimeRulers.Add(New TimeRuler)
        Schedule.WorkWeekView.TimeRulers.Clear()
        Schedule.WorkWeekView.TimeRulers.Add(New TimeRuler)

        Schedule.DayView.AppointmentDisplayOptions.StartTimeVisibility = AppointmentTimeVisibility.Always
        Schedule.DayView.AppointmentDisplayOptions.EndTimeVisibility = AppointmentTimeVisibility.Always
        Schedule.DayView.AppointmentDisplayOptions.SnapToCellsMode = AppointmentSnapToCellsMode.Always
        Schedule.WorkWeekView.AppointmentDisplayOptions.StartTimeVisibility = AppointmentTimeVisibility.Always
        Schedule.WorkWeekView.AppointmentDisplayOptions.EndTimeVisibility = AppointmentTimeVisibility.Always
        Schedule.WorkWeekView.AppointmentDisplayOptions.SnapToCellsMode = AppointmentSnapToCellsMode.Always

        ' Scrolls the day and work-week views so that the first visible row is the start of the
        ' working day.
        Schedule.DayView.TopRowTime = Schedule.DayView.WorkTime.Start
        Schedule.WorkWeekView.TopRowTime = Schedule.WorkWeekView.WorkTime.Start
    End Sub

    Public Overrides Function ComposeCustomModuleCaption(ByVal moduleCaption As String) As String
        Return moduleCaption & " - " & Me.StatusBarInfo
    End Function

    Public Overrides ReadOnly Property StatusBarInfo() As String
        Get
            ' A selection within one day gives one date; a wider selection gives start and end
            ' joined by " - ". Each date is formatted as year, full month name and two-digit day.
            If Schedule.SelectedInterval.SameDay = False Then
                Return Schedule.SelectedInterval.Start.ToString("yyyy MMMM dd") & " - " & _
                    Schedule.SelectedInterval.End.ToString("yyyy MMMM dd")
            Else
                Return Schedule.SelectedInterval.Start.ToString("yyyy MMMM dd")
            End If
        End Get
    End Property

#End Region

#End Region

    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
    End Sub

#Region "Fetch Appointments"
    ''' <summary>
    ''' Ranges already fetched since the last clear, each running from the start of the fetched part
    ''' to the day after the requested end. Entries are only appended; they are removed only by
    ''' RaiseRefresh or ResetCache.
    ''' </summary>
    Private ReadOnly _datesCached As New List(Of TimeInterval)
    Private _ForceReloadAppointments As Boolean

    Public Sub ResetCache()
        _datesCached.Clear()
    End Sub

    ''' <summary>
    ''' Used by FetchAppointments: when it is True, cached ranges are still used to trim a fetch,
    ''' even if the storage requests a forced reload.
    ''' </summary>
    Protected Property ForceReloadAppointments() As Boolean
        Get
            Return _ForceReloadAppointments
        End Get
        Set(ByVal value As Boolean)
            _ForceReloadAppointments = value
        End Set
    End Property

    Private Sub SchedulerStorage1_FetchAppointments(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.FetchAppointmentsEventArgs) Handles SchedulerStorage1.FetchAppointments
        Try
            If Me.IsDisposed OrElse Not WellaBexApp.IsRunning Then Return
            ' No fetch runs without a data source or while a no-refresh scope is open. The
            ' requested range is then left unrecorded, so it is fetched later.
            If Me.DataSource Is Nothing OrElse Me.noDataRefreshLevel > 0 Then Return

            Dim dateMin As DateTime = e.Interval.Start
            ' The upper bound is extended to midnight after the interval's last day, so that whole
            ' day is fetched.
            Dim dateMax As DateTime = e.Interval.End.Date.AddDays(1)

            ' The cache is skipped only when the storage forces a reload and
            ' ForceReloadAppointments is False.
            If Not e.ForceReloadAppointments OrElse Me.ForceReloadAppointments Then
                For Each app In _datesCached
                    Dim intr As TimeInterval = app.Intersect(e.Interval)
                    ' A cached range can trim only the end or the start of the request. For a
                    ' request from day 1 to day 8, dateMax starts at day 9. A cached range from
                    ' day 5 to day 9 intersects as day 5 to day 8, which reaches the end, so
                    ' dateMax becomes day 5. A cached range from day 1 to day 3 raises dateMin to
                    ' day 3. A cached range lying strictly inside the request changes nothing.
                    If intr.End = e.Interval.End Then
                        If dateMax > intr.Start Then dateMax = intr.Start
                    ElseIf intr.Start = e.Interval.Start Then
                        If dateMin < intr.End Then dateMin = intr.End
                    End If
                    If dateMin >= dateMax Then
                        Exit For
                    End If
                Next
            End If
            ' When the cache covers the whole request, dateMin reaches dateMax and nothing is
            ' fetched.
            If dateMin < dateMax Then
                Dim somethingFetched = False
                For Each i In FetchAppointments(dateMin, dateMax)
                    If AddAppointment(i) Then somethingFetched = True
                Next
                EnableRefineSnooze()
                ' The range is recorded even when the fetch added nothing; a refresh is scheduled
                ' only when a new appointment was actually added.
                _datesCached.Add(New TimeInterval(dateMin, dateMax))
                If somethingFetched Then
                    RefreshData()
                End If
            End If
        Catch ex As Exception
            LogService.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Alert times of snoozed reminders, keyed by appointment Guid. They are recorded in
    ''' AppointmentsChanged and discarded by the snooze timer once they are due within a minute.
    ''' </summary>
    Private ReadOnly dictSnooze As New Dictionary(Of Guid, DateTime)
    ''' <summary>
    ''' Reapplies a recorded snooze to an appointment fetched again, so the fresh copy does not
    ''' alert at its original time. The stored entry is dropped if the appointment no longer has a
    ''' reminder.
    ''' </summary>
    Protected Sub UpdateSnoozeOnAppointment(ByVal appointment As DevExpress.XtraScheduler.Appointment)
        Dim id = appointment.Id
        If id Is Nothing OrElse Not TypeOf id Is Guid Then Return
        Dim key As Guid = CType(id, Guid)
        If Not dictSnooze.ContainsKey(key) Then Return

        Dim reminder = appointment.Reminder
        If reminder Is Nothing Then
            dictSnooze.Remove(key)
            Return
        End If

        Dim snoozeTime = dictSnooze(key)
        ' Only moves the alert later. For example, a stored 9:55 replaces an alert time of 9:45,
        ' but a stored 9:40 is ignored.
        If snoozeTime > reminder.AlertTime Then
            reminder.AlertTime = snoozeTime
        End If
    End Sub
    ''' <summary>
    ''' Returns False for an appointment without an id, or for one whose id is already in the
    ''' storage, so overlapping fetches do not duplicate appointments. The return value decides
    ''' whether FetchAppointments schedules a refresh.
    ''' </summary>
    Protected Function AddAppointment(ByVal appointment As DevExpress.XtraScheduler.Appointment) As Boolean
        If appointment.Id Is Nothing Then Return False
        If Not SchedulerStorage1.Appointments.GetAppointmentById(appointment.Id) Is Nothing Then Return False

        UpdateSnoozeOnAppointment(appointment)
        SchedulerStorage1.Appointments.Add(appointment)
        Return True
    End Function
    Protected Function GetAppointmentById(ByVal id As Guid) As Appointment
        Return SchedulerStorage1.Appointments.GetAppointmentById(id)
    End Function
    ''' <summary>
    ''' Cancelling hides an appointment whose resource id is not in the list. This happens only
    ''' while a print runs, because the list is Nothing otherwise.
    ''' </summary>
    Private Sub SchedulerStorage1_FilterAppointment(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectCancelEventArgs) Handles SchedulerStorage1.FilterAppointment
        If Me.filterResourceIds IsNot Nothing Then
            Dim appt = DirectCast(e.Object, Appointment)

            e.Cancel = Not filterResourceIds.Contains(appt.ResourceId)
        End If
    End Sub

    Private Sub Schedule_ActiveViewChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule.ActiveViewChanged
        OnScheduleViewChanged()
    End Sub

    Protected Overridable Sub OnScheduleViewChanged()
        ' Each switch of the active view saves the layout, unless a load is in progress.
        Me.SaveSettings()
    End Sub

    Private Sub Schedule_AllowAppointmentDelete(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentOperationEventArgs) Handles Schedule.AllowAppointmentDelete
        ' Always allowed here; the actual confirmation for scheduler-initiated deletion is in
        ' AppointmentDeleting.
        e.Allow = True
    End Sub

    Private Function AskAllowDelete(ByVal app As Appointment) As Boolean
        Dim id = app.Id
        If id Is Nothing OrElse Not TypeOf id Is Guid Then Return True
        If WellaBexApp.Show(String.Format("Delete appointment {0}", app.Subject), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
            ConnectionManager.AuthorizeDelete(CType(id, Guid), "UI question")
            Return True
        End If
        Return False
    End Function

    Private Sub Schedule_AppointmentResized(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentResizeEventArgs) Handles Schedule.AppointmentResized
        UpdateDbFromAppointment(e.EditedAppointment)
    End Sub

    Private Sub Schedule_EditAppointmentFormShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentFormEventArgs) Handles Schedule.EditAppointmentFormShowing
        Try
            UiEdit(e.Appointment, e.ReadOnly)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        ' Set even when UiEdit throws, so the scheduler's built-in appointment form is never
        ' shown.
        e.Handled = True
    End Sub

    Private Sub SchedulerStorage1_AppointmentsChanged(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectsEventArgs) Handles SchedulerStorage1.AppointmentsChanged
        For Each a As Appointment In e.Objects
            Dim id = a.Id
            If id Is Nothing OrElse Not TypeOf id Is Guid Then Continue For

            'update snooze data
            Dim reminder = a.Reminder
            ' A reminder counts as snoozed when its alert time is later than start minus lead
            ' time. For example, a 10:00 start with a 15-minute lead gives 9:45, so an alert time
            ' of 9:55 is recorded; otherwise any earlier record is removed.
            If Not reminder Is Nothing AndAlso reminder.AlertTime > reminder.Appointment.Start - reminder.TimeBeforeStart Then
                Me.dictSnooze(DirectCast(id, Guid)) = reminder.AlertTime
            Else
                Me.dictSnooze.Remove(DirectCast(id, Guid))
            End If
            ' Each changed appointment with a Guid id is written back to the database immediately.
            UpdateDbFromAppointment(a)
        Next
        EnableRefineSnooze()
    End Sub

    Private Sub SchedulerStorage1_ResourceChanging(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectCancelEventArgs) Handles SchedulerStorage1.ResourceChanging

    End Sub

    'This event is raised when the appointment collection is automatically reloaded, for instance, when we switch between different time intervals in a calendar view; 
    Private Sub SchedulerStorage1_AppointmentCollectionAutoReloading(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.CancelListChangedEventArgs) Handles SchedulerStorage1.AppointmentCollectionAutoReloading

    End Sub

    'This event fires when a new appointment is to be inserted into the underlying data source
    Private Sub SchedulerStorage1_AppointmentInserting(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectCancelEventArgs) Handles SchedulerStorage1.AppointmentInserting
    End Sub

    'fires right after appoinments have been inserted to the underlying data source
    Private Sub SchedulerStorage1_AppointmentsInserted(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectsEventArgs) Handles SchedulerStorage1.AppointmentsInserted
    End Sub

    Private Sub SchedulerStorage1_FilterDependency(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectCancelEventArgs) Handles SchedulerStorage1.FilterDependency
    End Sub
    ''' <summary>
    ''' The scheduler's own new appointment is used only for its times and resource; the derived
    ''' class creates the record.
    ''' </summary>
    Private Sub Schedule_InitNewAppointment(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentEventArgs) Handles Schedule.InitNewAppointment
        CreateNewAppointment(e.Appointment.Start, _
                             e.Appointment.End, _
                             Nothing, _
                             e.Appointment.ResourceId)
    End Sub

    Private Sub Schedule_InplaceEditorShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.InplaceEditorEventArgs) Handles Schedule.InplaceEditorShowing
        e.SchedulerInplaceEditorEventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Entries that are Nothing or lack a Guid id are skipped. The timer is re-evaluated
    ''' afterwards, since snooze entries may have been removed.
    ''' </summary>
    Private Sub SchedulerStorage1_AppointmentsDeleted(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectsEventArgs) Handles SchedulerStorage1.AppointmentsDeleted
        Dim app As DevExpress.XtraScheduler.Appointment
        For Each app In e.Objects
            If app Is Nothing Then Continue For
            Dim id = app.Id
            If id Is Nothing OrElse Not TypeOf id Is Guid Then Continue For

            dictSnooze.Remove(CType(id, Guid))
            DeleteAppointmentInDb(app)
        Next
        EnableRefineSnooze()

    End Sub

    Private Sub Schedule_AllowInplaceEditor(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentOperationEventArgs) Handles Schedule.AllowInplaceEditor
        e.Allow = False
    End Sub

    Private Sub Schedule_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule.SelectionChanged
        ' Notifies the base class that the current item changed, so CurrentId is read again for
        ' the new selection.
        MyBase.OnCurrentItemChanged(e)
    End Sub

#End Region

#Region "Reminders"
    Private Sub Schedule_RemindersFormShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.RemindersFormEventArgs) Handles Schedule.RemindersFormShowing
        ' Parents the reminders form to the form that hosts this view.
        e.Parent = Me.FindForm
    End Sub
    Private Sub Schedule_RemindersFormDefaultAction(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.RemindersFormDefaultActionEventArgs) Handles Schedule.RemindersFormDefaultAction
    End Sub
    Private Sub SchedulerStorage1_ReminderAlert(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.ReminderEventArgs) Handles SchedulerStorage1.ReminderAlert
    End Sub
#End Region

#Region "Visual Appearance"

    Private Sub Schedule_CustomDrawAppointmentBackground(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.CustomDrawObjectEventArgs) Handles Schedule.CustomDrawAppointmentBackground
        Try
            Dim av = TryCast(e.ObjectInfo, DevExpress.XtraScheduler.Drawing.AppointmentViewInfo)
            ' Label 0 keeps the scheduler's default drawing. Labels 1 to 5 each get a fixed
            ' gradient and border colour pair, and any exception while drawing is swallowed.
            If av.Appointment.LabelId <> 0 Then
                Select Case av.Appointment.LabelId
                    Case 1
                        DrawBackground(e, Color.Tomato, Color.DarkRed)
                    Case 2
                        DrawBackground(e, Color.OliveDrab, Color.DarkOliveGreen)
                    Case 3
                        DrawBackground(e, Color.Gold, Color.Brown)
                    Case 4
                        DrawBackground(e, Color.SteelBlue, Color.Navy)
                    Case 5
                        DrawBackground(e, Color.DarkOrange, Color.Black)
                End Select
                e.Handled = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fills with a horizontal gradient from white to backColor across the appointment's bounds,
    ''' then draws a border in foreColor.
    ''' </summary>
    Private Shared Sub DrawBackground(ByVal e As CustomDrawObjectEventArgs, ByVal backColor As Color, ByVal foreColor As Color)
        Dim brush As Brush = e.Cache.GetGradientBrush(e.ObjectInfo.Bounds, Color.White, backColor,
                                                      System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        e.Cache.Graphics.FillRectangle(brush, e.Bounds)
        e.Cache.DrawRectangle(e.Cache.GetPen(foreColor), e.ObjectInfo.Bounds)

    End Sub

#End Region

#Region "Snooze"

    Private Sub tmrRefineSnooze_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRefineSnooze.Tick
        Dim arr As New List(Of Guid)
        ' Entries due within the next minute are removed, so a snooze no longer protects an alert
        ' that is about to fire. The list is copied first because the dictionary is changed while
        ' it is scanned.
        Dim t As DateTime = DateTime.Now.AddMinutes(1)
        For Each sn In dictSnooze.ToArray
            If sn.Value < t Then
                arr.Add(sn.Key)
            End If
        Next
        For Each x In arr
            dictSnooze.Remove(x)
        Next
        EnableRefineSnooze()
    End Sub

    Private Sub EnableRefineSnooze()
        ' The timer runs only while at least one snooze entry exists.
        tmrRefineSnooze.Enabled = Me.dictSnooze.Count > 0
    End Sub

#End Region

    Private Sub storagePrintAdapter_ValidateResources(ByVal sender As Object, ByVal e As ResourcesValidationEventArgs) Handles storagePrintAdapter.ValidateResources
    End Sub
    Private Sub storagePrintAdapter_ValidateAppointments(ByVal sender As Object, ByVal e As AppointmentsValidationEventArgs) Handles storagePrintAdapter.ValidateAppointments
    End Sub
    Private Sub SchedulerStorage1_FilterResource(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectCancelEventArgs) Handles SchedulerStorage1.FilterResource
    End Sub

    Private Sub Schedule_VisibleIntervalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule.VisibleIntervalChanged
        ResetStatusBarInfo()
    End Sub

    Protected Overridable Sub Schedule_AllowAppointmentEdit(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentOperationEventArgs) Handles Schedule.AllowAppointmentEdit
    End Sub

    ''' <summary>
    ''' Passes refreshDataArg, which RefreshData sets to False before starting the timer.
    ''' </summary>
    Private Sub tmrRefreshData_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRefreshData.Tick
        tmrRefreshData.Stop()
        ' The timer is stopped first and restarted only when the refresh was not allowed or failed, so it
        ' retries every 500 ms until it succeeds.
        If Not RefreshDataAsync(Me.refreshDataArg) Then
            tmrRefreshData.Start()
        End If
    End Sub

    Private Sub Schedule_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PopupMenuShowingEventArgs) Handles Schedule.PopupMenuShowing
    End Sub
    Private Sub Schedule_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Schedule.MouseClick
    End Sub

    Private Sub commandManager_CommandPopup(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandPopup

    End Sub


    Private Sub SchedulerStorage1_AppointmentDeleting(ByVal sender As Object, ByVal e As PersistentObjectCancelEventArgs) Handles SchedulerStorage1.AppointmentDeleting
        ' A bulk delete has already asked and authorized, so this per-appointment prompt is
        ' skipped. Appointments without a Guid id are deleted without a question.
        If _inDelete Then Return

        Dim app = DirectCast(e.Object, Appointment)
        Dim id = app.Id
        If id Is Nothing OrElse Not TypeOf id Is Guid Then Return

        If WellaBexApp.Show(String.Format("Delete appointment {0}?", app.Subject), _
                               MessageBoxButtons.OKCancel, _
                               MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
            Dim x = CType(id, Guid)
            ' An empty Guid is not authorized, but the delete still goes ahead once confirmed;
            ' Cancel stops it only when the user declines.
            If x <> Guid.Empty Then
                ConnectionManager.AuthorizeDelete(x, "Delete appointment through Calendar UI")
            End If
        Else
            e.Cancel = True
        End If
    End Sub
End Class
