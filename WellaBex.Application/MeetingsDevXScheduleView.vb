' Shows meeting tasks from the business layer as DevExpress scheduler appointments, with one
' scheduler resource per user whose calendar the current login may see. FetchAppointments loads
' tasks for a date range into the Meetings data source and builds appointments through
' CreateAppointment and UpdateAppointmentProperties. Dialog edits run through Edit, which saves
' the task and copies it back onto its appointment. Drags and resizes in the control go the other
' way through UpdateDbFromAppointment. currentEditTask is shared between Edit and
' RefreshAppointment, so a refresh during an open dialog does not add a second appointment, and
' OnDataProviderChanged rebuilds the resources with FillOwners before the base reload.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars
Imports DevExpress.XtraScheduler
Imports WellaBex.CommonData
Partial Public Class MeetingsDevXScheduleView
    Implements IMeetingsView

    ''' <summary>
    ''' Set only while Edit's dialog is open and cleared in its Finally; RefreshAppointment compares
    ''' against it by reference.
    ''' </summary>
    Private currentEditTask As Task

    ''' <summary>
    ''' The resource id is the user's Guid, which FindResource and FillOwners later cast back and
    ''' compare.
    ''' </summary>
    Private Shared Function CreateResource(ByVal id As System.Guid, ByVal text As String) As DevExpress.XtraScheduler.Resource
        Return New DevExpress.XtraScheduler.Resource(id, text)
    End Function

    ' Find the owner (resource) with the specified id.
    Private Function FindResource(ByVal userID As Guid) As DevExpress.XtraScheduler.Resource

        ' Casts every resource id to Guid, as CreateResource builds them; returns Nothing when no
        ' resource matches.
        Return Schedule.Storage.Resources.Items.FirstOrDefault(Function(x) CType(x.Id, Guid) = userID)
    End Function

    ''' <summary>
    ''' Rebuilds the resource list from the user list, keeping whichever calendars were visible
    ''' before the rebuild.
    ''' </summary>
    Private Sub FillOwners()
        Dim resourceStorage As ResourceStorage = Schedule.Storage.Resources
        ' The visible ids are captured before Clear, so the user's current calendar selection
        ' survives the rebuild.
        Dim visibleUserIds As New List(Of Guid)

        For i As Integer = 0 To resourceStorage.Count - 1
            If Schedule.Storage.Resources(i).Visible Then visibleUserIds.Add(resourceStorage(i).Id)
        Next
        ' If nothing was visible, for example on the first fill into empty storage, the current
        ' user is treated as visible.
        If visibleUserIds.Count = 0 Then visibleUserIds.Add(WellaBexApp.UserId)

        Try
            ' BeginUpdate batches the changes; the EndUpdate in Finally also runs on the Exit Sub
            ' and GoTo paths and on exceptions.
            resourceStorage.BeginUpdate()
            resourceStorage.Clear()
            If WellaBexApp.IsSingleVersion Then GoTo UpdateCalendarsList

            Select Case WellaBexApp.UserId
                Case Guid.Empty
                    ' With no logged-in user id, one placeholder resource is added; Exit Sub then
                    ' also skips the owners-list refresh at the end.
                    resourceStorage.Add(CreateResource(Guid.Empty, ""))
                    Exit Sub

                Case Else
                    Dim userList As WellaBex.BusinessLayer.UserList = GlobalCache.Instance.GetUserListFull
                    ' These tokens are what each calendar's object permissions are checked against
                    ' below.
                    Dim currentLoginTokens As System.Collections.Generic.IEnumerable(Of Guid) = userList.GetAccessTokensForUser(ConnectionManager.UserId)
                    ' Users in the owned list are accepted without any permission lookup.
                    Dim fetchedUserIDs() As Guid = UserInfo.ResolveUserIds(GlobalCache.Instance.GetUserListOwned)

                    For Each ui As WellaBex.BusinessLayer.UserInfo In userList
                        Dim isOk As Boolean
                        ' Inactive users are skipped unless the ViewInactiveUsers setting is on.
                        If (ui.IsInactive = False OrElse My.Settings.ViewInactiveUsers) Then
                            If fetchedUserIDs.Contains(ui.UserId) Then
                                isOk = True
                            Else
                                With WellaBex.BusinessLayer.ObjectPermissions.ReadForObject(ui.UserId, WellaBex.CommonData.ObjectTypeID.CalendarID, False)
                                    ' A calendar with no permissions at all is denied, and a
                                    ' Nothing result from HasAccess also counts as denied.
                                    isOk = If(.HasAnyPermissions, .HasAccess(currentLoginTokens).GetValueOrDefault(False), False)
                                End With
                            End If
                            If isOk Then
                                Dim r As DevExpress.XtraScheduler.Resource = CreateResource(ui.UserId, ui.FullName)
                                ' Visibility comes from the snapshot taken above, but the current
                                ' user's own calendar is always shown.
                                r.Visible = visibleUserIds.Contains(ui.UserId) OrElse ui.UserId = WellaBexApp.UserId
                                resourceStorage.Add(r)
                            End If
                        End If
                    Next

                    ' The filters above may exclude the current user; their calendar is then added
                    ' under the server user name.
                    If FindResource(WellaBexApp.UserId) Is Nothing Then
                        ' If the current user hibernates and cannot be active - add his own calendar
                        Dim r As DevExpress.XtraScheduler.Resource = CreateResource(WellaBexApp.UserId, WellaBexApp.ServerUserName)
                        r.Visible = True
                        resourceStorage.Add(r)
                    End If
            End Select

            ' Guarantees at least one visible resource, falling back to the first one if the
            ' current user cannot be found.
            Dim current As DevExpress.XtraScheduler.Resource = FindResource(WellaBexApp.UserId)
            If current Is Nothing Then current = resourceStorage(0)
            current.Visible = True
        Finally
            resourceStorage.EndUpdate()
        End Try
UpdateCalendarsList:

        ' Errors from refreshing the main form's owners list are swallowed so they cannot break
        ' the view.
        If WellaBexApp.MainForm IsNot Nothing Then
            Try
                WellaBexApp.MainForm.ScheduleOwnersList.Refetch()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The getter returns the id of the first selected appointment. The setter replaces the
    ''' selection and jumps to that appointment's start; an unknown id leaves the selection empty.
    ''' </summary>
    Public Overrides Property CurrentId() As Object
        Get
            Dim m As DevExpress.XtraScheduler.Appointment = Schedule.SelectedAppointments.FirstOrDefault
            If m Is Nothing Then Return Nothing Else Return m.Id
        End Get
        Set(ByVal value As Object)
            Schedule.SelectedAppointments.Clear()
            Dim m As DevExpress.XtraScheduler.Appointment = Schedule.Storage.Appointments.GetAppointmentById(value)
            If m IsNot Nothing Then
                Schedule.SelectedAppointments.Add(m)
                Schedule.GoToDate(m.Start)
            End If
        End Set
    End Property

    Private Overloads Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case "cmdDayView"
                Schedule.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Day
            Case "cmdWorkWeek"
                Schedule.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.WorkWeek
            Case "cmdWeek"
                ' The date is read before the view switch, so the week opened is the one around
                ' the previously selected day.
                Dim d As DateTime = Schedule.SelectedInterval.Start.Date
                Schedule.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Week
                Schedule.GoToDate(d)
            Case "cmdMonth"
                Schedule.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Month
            Case "cmdPageSetup"
                ShowPageSetup()
            ' The Today command is matched by its own key rather than a literal string.
            Case cmdToday.Key
                Schedule.GoToToday()
        End Select
    End Sub

    Protected Overrides Sub OnScheduleViewChanged()
        MyBase.OnScheduleViewChanged()

        ' sync the view buttons
        If commandManager.Commands.Contains("cmdDayView") Then
            ' Each Contains check keeps a missing command from throwing; each checked state
            ' mirrors the active view.
            commandManager.Commands("cmdDayView").IsChecked = Schedule.ActiveViewType = SchedulerViewType.Day
        End If
        If commandManager.Commands.Contains("cmdWorkWeek") Then
            commandManager.Commands("cmdWorkWeek").IsChecked = Schedule.ActiveViewType = SchedulerViewType.WorkWeek
        End If
        If commandManager.Commands.Contains("cmdWeek") Then
            commandManager.Commands("cmdWeek").IsChecked = Schedule.ActiveViewType = SchedulerViewType.Week
        End If
        If commandManager.Commands.Contains("cmdMonth") Then
            commandManager.Commands("cmdMonth").IsChecked = Schedule.ActiveViewType = SchedulerViewType.Month
        End If
    End Sub

    Private Sub ShowPageSetup()
        Me.PrintingSystem1.PageSetup()
    End Sub

    ''' <summary>
    ''' Uses the control's own edit form on the first selected appointment; returns True only when
    ''' the form closes with OK, and False when nothing is selected.
    ''' </summary>
    Public Overrides Function Edit() As Boolean
        If Me.Schedule.SelectedAppointments.Count > 0 Then
            Dim m As DevExpress.XtraScheduler.Appointment = Me.Schedule.SelectedAppointments(0)
            Return (Me.Schedule.ShowEditAppointmentForm(m) = DialogResult.OK)
        Else
            Return False
        End If
    End Function

#Region "MeetingsView Recurrence I/II"

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.CalendarID
        End Get
    End Property

    ''' <summary>
    ''' When no appointment exists, one is added only for a calendar task that is not the task open
    ''' in Edit, since Edit adds that appointment itself after OK. When an appointment exists but
    ''' the task is no longer a calendar task, only its reminder is switched off; the appointment
    ''' stays.
    ''' </summary>
    Public Sub RefreshAppointment(ByVal task As Task) Implements IMeetingsView.RefreshAppointment

        Dim appointment As DevExpress.XtraScheduler.Appointment = GetAppointmentById(task.ID)

        If appointment Is Nothing Then
            If Not (currentEditTask Is task) AndAlso task.IsCalendar Then
                AddAppointment(CreateAppointment(task))
            End If

        Else
            If Not task.IsCalendar Then
                appointment.HasReminder = False
            Else
                UpdateAppointmentProperties(task, appointment)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fetched tasks are appended to the Meetings data source, so GetTask can find them later. With
    ''' no data source, the result is an empty list and no query runs.
    ''' </summary>
    Protected Overrides Function FetchAppointments(ByVal dateMin As Date, ByVal dateMax As Date) As IEnumerable(Of DevExpress.XtraScheduler.Appointment)
        Dim source As Object = Me.DataSource

        Dim appointments As New List(Of DevExpress.XtraScheduler.Appointment)

        If source IsNot Nothing Then

            Dim meetingList As WellaBex.BusinessLayer.Meetings = CType(DataSource, WellaBex.BusinessLayer.Meetings)
            Dim fetched As WellaBex.BusinessLayer.Tasks = WellaBex.BusinessLayer.Tasks.GetMeetings(dateMin, dateMax)
            meetingList.AddRange(fetched)

            For Each fetchedTask As WellaBex.BusinessLayer.Task In fetched
                appointments.Add(CreateAppointment(fetchedTask))
            Next

        End If

        Return appointments

    End Function

    ''' <summary>
    ''' The duration is End minus Start, so 9:00 to 10:30 gives 1:30. The subject set here from Name
    ''' is then replaced by Subject in UpdateAppointmentProperties.
    ''' </summary>
    Protected Shared Function CreateAppointment(ByVal t As Task) As DevExpress.XtraScheduler.Appointment
        Dim result As New DevExpress.XtraScheduler.Appointment(DevExpress.XtraScheduler.AppointmentType.Normal, t.StartDate, t.EndDate.Subtract(t.StartDate), t.Name, t.TaskId)
        UpdateAppointmentProperties(t, result)
        Return result
    End Function

    ''' <summary>
    ''' Reminders belong only to tasks assigned to the connected user and not yet completed.
    ''' </summary>
    Private Shared Function CanShowReminder(ByVal t As Task) As Boolean
        Return t.AssignedToId = WellaBex.BusinessLayer.ConnectionManager.UserId AndAlso Not t.IsCompleted
    End Function

    ''' <summary>
    ''' For a Task that already has an appointment, the appointment is updated in place, marshalled
    ''' to the UI thread via Invoke when needed, and True is returned without calling the base.
    ''' Everything else goes to the base.
    ''' </summary>
    Public Overrides Function Refetch(ByVal targetObject As Object) As Boolean

        If TypeOf targetObject Is Task Then

            Dim t As Task = CType(targetObject, Task)

            Dim a As DevExpress.XtraScheduler.Appointment = SchedulerStorage1.Appointments.GetAppointmentById(t.ID)
            If Not a Is Nothing Then

                If Me.InvokeRequired Then
                    Me.Invoke(New Action(Of Task, DevExpress.XtraScheduler.Appointment)(AddressOf UpdateAppointmentUI), t, a)
                Else
                    UpdateAppointmentUI(t, a)
                End If
                Return True
            End If
        End If

        Return MyBase.Refetch(targetObject)
    End Function

    ''' <summary>
    ''' ResourceId ties the appointment to the user resource built in FillOwners.
    ''' </summary>
    Protected Overloads Shared Sub UpdateAppointmentProperties(ByVal t As Task, ByVal a As DevExpress.XtraScheduler.Appointment)
        a.Start = t.StartDate
        a.End = t.EndDate
        a.Subject = t.Subject
        a.Location = t.Location
        a.AllDay = t.AllDayEvent
        a.ResourceId = t.AssignedToId
        a.LabelId = t.CategoryId

        ' The first existing reminder is reused or one is created, and its lead time is set from
        ' RemInterval; a RemInterval of 15 minutes fires 15 minutes before Start. Otherwise every
        ' reminder is removed.
        If CanShowReminder(t) AndAlso t.RemEnabled Then
            Dim r As DevExpress.XtraScheduler.Reminder
            If a.Reminders.Count > 0 Then
                r = a.Reminders(0)
            Else
                r = a.CreateNewReminder()
                a.Reminders.Add(r)
            End If
            r.TimeBeforeStart = t.RemInterval
        Else
            a.Reminders.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Each step swallows its own exception, so EndUpdate is still attempted after a failed
    ''' BeginUpdate or property copy.
    ''' </summary>
    Protected Overloads Shared Sub UpdateAppointmentUI(ByVal t As Task, ByVal a As DevExpress.XtraScheduler.Appointment)
        Try
            a.BeginUpdate()
        Catch
        End Try

        Try
            UpdateAppointmentProperties(t, a)
        Catch
        End Try

        Try
            a.EndUpdate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Adds a new task to the database. It creates both an appointment object in the calendar control
    ''' and a task object that will later be saved to the database.
    ''' </summary>
    ''' <param name="startDate">The start of the date/time span interval.</param>
    ''' <returns>The newly created task record to be added to the database.</returns>
    ''' <remarks></remarks>
    Friend Function AddNew(ByVal startDate As DateTime, ByVal refObj As CreateMeetingContext) As Task
        ' Security check
        If Not WellaBexApp.HasAccessToModule(ObjectTypeID, BusinessLayer.AccessPermissionLevels.Create) Then Return Nothing

        ' Seconds are dropped, and a start exactly at midnight is moved to the working-day start.
        Dim start As DateTime = New DateTime(startDate.Year, startDate.Month, startDate.Day, startDate.Hour, startDate.Minute, 0)
        If start.TimeOfDay = TimeSpan.Zero Then start = start.Add(Meetings.WORKING_DAY_START)
        ' Minutes are snapped to the half hour: a remainder under 5 rounds down, otherwise up. For
        ' example, 9:03 becomes 9:00, 9:07 becomes 9:30, and 9:47 gives a remainder of 17, so 13
        ' minutes are added to reach 10:00.
        Dim i As Integer = startDate.Minute Mod 30
        If i > 0 Then
            If i < 5 Then
                start = start.AddMinutes(-i)
            Else
                start = start.AddMinutes(30 - i)
            End If
        End If

        ' The end is the start plus the default meeting duration, and the calendar owner is the
        ' connected user.
        Return CreateNewAppointment(start, start.Add(Meetings.DEFAULT_MEETING_DURATION), Nothing, WellaBex.BusinessLayer.ConnectionManager.UserId, refObj)

    End Function

#End Region

    ''' <summary>
    ''' Runs inside the scope from GetNoDataRefreshScope. FillOwners runs before the base handler,
    ''' so resources are rebuilt first, and the scheduler's EndUpdate is guaranteed by Finally.
    ''' </summary>
    Protected Overrides Sub OnDataProviderChanged()
        Using GetNoDataRefreshScope()
            Try
                ResetCache()

                Me.Schedule.BeginUpdate()
                FillOwners()
                MyBase.OnDataProviderChanged()
                EnableGotoToday()
            Finally
                Me.Schedule.EndUpdate()
            End Try
        End Using
    End Sub

    Private Sub EnableGotoToday()
        If Not Me.cmdToday Is Nothing Then
            ' The Today command is disabled while the selected interval holds today. It is set
            ' when the data provider or the visible interval changes.
            If Me.Schedule.SelectedInterval.Contains(DateTime.Today) Then
                Me.cmdToday.Enabled = Janus.Windows.UI.InheritableBoolean.False
            Else
                Me.cmdToday.Enabled = Janus.Windows.UI.InheritableBoolean.True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the Today command's enabled state current as the user navigates.
    ''' </summary>
    Private Sub Schedule_VisibleIntervalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule.VisibleIntervalChanged
        EnableGotoToday()
    End Sub

    Private Sub AppointmentsView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Schedule.GoToToday()
        ' The resource navigator is hidden in the single version, where FillOwners adds no
        ' resources.
        If WellaBexApp.IsSingleVersion Then
            Schedule.ResourceNavigator.Visibility = DevExpress.XtraScheduler.ResourceNavigatorVisibility.Never
        Else
            Schedule.ResourceNavigator.Visibility = DevExpress.XtraScheduler.ResourceNavigatorVisibility.Always
        End If

    End Sub

#Region " Recurrence Meetings Implementation "

    ''' <summary>
    ''' Builds a meeting task from an optional context and runs the edit dialog on it. Returns the
    ''' task only when it was saved, otherwise Nothing.
    ''' </summary>
    Protected Overloads Function CreateNewAppointment(ByVal start As Date, ByVal [end] As Date, ByVal appointment As DevExpress.XtraScheduler.Appointment, ByVal resourceID As Object, ByVal sourceObj As CreateMeetingContext) As Task

        '############################ starting a new appointment/meeting
        Dim m As DevExpress.XtraScheduler.Appointment = Nothing
        Dim newTask As WellaBex.BusinessLayer.Task = Nothing
        Dim taskList As WellaBex.BusinessLayer.Tasks = Nothing
        Dim result As Boolean

        Dim sourceObject As Object = Nothing

        If Not sourceObj Is Nothing AndAlso Not sourceObj.Reference Is Nothing Then
            ' The first reference that is a tasks container with a non-Nothing list supplies the
            ' task through CreateNew and becomes the source object; a reference that throws is
            ' skipped.
            For Each obj As Object In sourceObj.Reference

                Try
                    Dim tasksContainer As WellaBex.BusinessLayer.IContactTasksContainer = TryCast(obj, WellaBex.BusinessLayer.IContactTasksContainer)
                    If Not tasksContainer Is Nothing Then
                        taskList = tasksContainer.GetTasks

                        If Not taskList Is Nothing Then
                            newTask = taskList.CreateNew
                            sourceObject = obj
                            Exit For
                        End If

                    End If

                Catch
                End Try
            Next
        End If

        ' With no usable container, a standalone task is created.
        If newTask Is Nothing Then newTask = Task.NewTask

        newTask.IsMeeting = True
        newTask.StartDate = start
        newTask.EndDate = [end]

        ' The meeting is all-day only when both ends fall on midnight, for example Monday 00:00 to
        ' Tuesday 00:00.
        If newTask.StartDate.TimeOfDay = TimeSpan.Zero AndAlso newTask.EndDate.TimeOfDay = TimeSpan.Zero Then
            newTask.AllDayEvent = True
        End If

        newTask.AssignedToId = resourceID

        If Not sourceObj Is Nothing AndAlso Not sourceObj.Reference Is Nothing Then

            Dim emailAddrList As List(Of String) = New List(Of String)

            ' Collects distinct email addresses in reference order. If no container was found, the
            ' first lead or contact reference becomes the source object.
            For Each obj As Object In sourceObj.Reference
                Dim cidata As WellaBex.BusinessLayer.IContactData = TryCast(obj, WellaBex.BusinessLayer.IContactData)
                If Not cidata Is Nothing AndAlso Not emailAddrList.Contains(cidata.Email) Then
                    emailAddrList.Add(cidata.Email)
                End If

                If sourceObject Is Nothing Then
                    If TypeOf obj Is WellaBex.BusinessLayer.ILeadRefObject OrElse TypeOf obj Is WellaBex.CommonData.IContactRefObject Then
                        sourceObject = obj
                    End If
                End If
            Next

            If emailAddrList.Count > 0 Then
                newTask.AssociatedEmails = emailAddrList.ToArray()
            End If
        End If

        ' A passed-in appointment is updated in place; otherwise a new appointment is built that
        ' is not yet in the storage.
        m = appointment
        If m Is Nothing Then
            m = CreateAppointment(newTask)
        Else
            UpdateAppointmentUI(newTask, m)
        End If

        If Not sourceObject Is Nothing Then
            Dim ileadref As WellaBex.BusinessLayer.ILeadRefObject = TryCast(sourceObject, WellaBex.BusinessLayer.ILeadRefObject)
            ' An empty lead id is not copied, so the task's lead link is left untouched.
            If Not ileadref Is Nothing AndAlso ileadref.LeadID <> Guid.Empty Then
                newTask.LeadID = ileadref.LeadID
            End If

            Dim contactRef As WellaBex.CommonData.IContactRefObject = TryCast(sourceObject, WellaBex.CommonData.IContactRefObject)
            If Not contactRef Is Nothing Then
                newTask.ContactId = contactRef.ContactId
            End If
        End If

        ' The contact box is enabled when the context asks for it or the task has no lead contact
        ' data. Because Or does not short-circuit, GetContactData is called in every case.
        Dim x As EditResult = Edit(newTask, m, (Not sourceObj Is Nothing AndAlso sourceObj.EnableEditContact) Or BizUtils.IsEmpty(newTask.GetContactData(ContactDataMode.Lead)), DataFormMode.AddNew)

        Select Case x
            Case EditResult.Deleted
                result = False
            Case EditResult.Updated
                ' After a successful edit, the task is added to the owning container's list if it
                ' is not already there, and then saved through SaveUIObject.
                If Not taskList Is Nothing Then
                    Try
                        If Not taskList.Contains(newTask) Then
                            taskList.Add(newTask)
                        End If
                    Catch
                    End Try
                End If
                WellaBexApp.SaveUIObject(newTask, True)

                result = True
            Case Else
                Try
                    ' On NoChange or NoAction, only an appointment created here is deleted; a
                    ' caller-supplied one is kept.
                    If m IsNot appointment Then m.Delete()
                Catch
                End Try

                result = False
                RefreshData()
        End Select

        If result Then Return newTask Else Return Nothing
    End Function

    ''' <summary>
    ''' Returns NoAction when there is no scheduler, NoChange when the dialog is cancelled, Updated
    ''' after a save with a calendar, and Deleted otherwise. Any result other than NoChange triggers
    ''' RefreshData.
    ''' </summary>
    Private Overloads Function Edit(ByVal task As Task, ByVal appointment As DevExpress.XtraScheduler.Appointment, ByVal contactEnabled As Boolean, ByVal DataFormMode As DataFormMode) As EditResult
        If Me.Schedule Is Nothing Then Return EditResult.NoAction

        Dim result As EditResult = EditResult.NoChange

        Using appointmentsForm As TaskAppointmentsForm = New TaskAppointmentsForm(DataFormMode)

            If Not contactEnabled Then
                appointmentsForm.cmbContacts.ShowLabelOnly(task.GetContactData(ContactDataMode.Lead))
            End If

            appointmentsForm.SetContactRequired(False)
            appointmentsForm.cmbContacts.Enabled = contactEnabled

            appointmentsForm.mSchedule = Me.Schedule
            appointmentsForm.Task = task
            appointmentsForm.FixCalendar = task.IsCalendarFixed

            ' Cleared in Finally even if ShowDialog throws, so RefreshAppointment stops skipping
            ' this task.
            Me.currentEditTask = task
            Dim retVal As DialogResult

            Try
                retVal = appointmentsForm.ShowDialog(Me.ParentForm)
            Finally
                Me.currentEditTask = Nothing

            End Try

            ' A task confirmed without a calendar is saved but then handled like No, so its
            ' appointment is removed and the result is Deleted.
            If retVal = DialogResult.OK AndAlso Not task.IsCalendar Then
                task.SaveObject()
                retVal = DialogResult.No
            End If

            If retVal = DialogResult.OK Then
                task.SaveObject()

                Dim m As MainForm = WellaBexApp.MainForm
                If m IsNot Nothing Then m.UpdateActivitiesTabMeetings(task.ContactId)

                If Not appointment Is Nothing Then
                    Try
                        UpdateAppointmentUI(task, appointment)

                        ' A new appointment from CreateNewAppointment enters the storage only
                        ' here, after OK.
                        If Not Me.Schedule.Storage.Appointments.Contains(appointment) Then
                            Me.Schedule.Storage.Appointments.Add(appointment)
                        End If

                    Catch
                    End Try
                End If

                result = EditResult.Updated

            ElseIf retVal = DialogResult.No Then

                If appointment Is Nothing Then
                Else
                    appointment.Delete()
                End If

                result = EditResult.Deleted
            End If

        End Using

        If result <> EditResult.NoChange Then RefreshData()

        Return result
    End Function

    ''' <summary>
    ''' An unknown id returns NoAction without opening any form.
    ''' </summary>
    Private Function IMeetingsView_Edit(ByVal taskId As System.Guid, ByVal contactEnabled As Boolean) As EditResult Implements IMeetingsView.Edit
        Dim meetingTask As WellaBex.BusinessLayer.Task = GetTask(taskId)

        If meetingTask Is Nothing Then
            Return EditResult.NoAction
        Else
            Return IMeetingsView_Edit(meetingTask, contactEnabled)
        End If

    End Function

    Private Function IMeetingsView_Edit(ByVal task As BusinessLayer.Task, ByVal contactEnabled As Boolean) As EditResult Implements IMeetingsView.Edit
        ' The appointment may be Nothing; Edit then still saves the task but has no appointment to
        ' update.
        Return Edit(task, Me.Schedule.Storage.Appointments.GetAppointmentById(task.TaskId), contactEnabled, DataFormMode.Edit)
    End Function

    ''' <summary>
    ''' Opens the dialog with editing and the contact box disabled; an unknown id does nothing.
    ''' </summary>
    Public Sub ShowReadOnly(ByVal taskId As Guid) Implements IMeetingsView.ShowReadOnly
        Dim meetingTask As WellaBex.BusinessLayer.Task = GetTask(taskId)

        If Not meetingTask Is Nothing Then
            Using appointmentsForm As TaskAppointmentsForm = New TaskAppointmentsForm(DataFormMode.Edit)

                appointmentsForm.AllowEdit = False

                appointmentsForm.cmbContacts.ShowLabelOnly(meetingTask.GetContactData(ContactDataMode.Lead))
                appointmentsForm.cmbContacts.Enabled = False

                appointmentsForm.mSchedule = Me.Schedule
                appointmentsForm.Task = meetingTask

                appointmentsForm.ShowDialog(Me)
            End Using
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns True whether or not an appointment was found.
    ''' </summary>
    Private Overloads Function IMeetingsView_Delete(ByVal taskId As System.Guid) As Boolean Implements IMeetingsView.Delete
        Dim m As DevExpress.XtraScheduler.Appointment = Me.SchedulerStorage1.Appointments.GetAppointmentById(taskId)
        If Not m Is Nothing Then
            m.Delete()
        End If
        Return True
    End Function

    Private Overloads Sub IMeetingsView_AfterDelete(ByVal taskId As System.Guid) Implements IMeetingsView.AfterDelete
        Dim m As DevExpress.XtraScheduler.Appointment = Me.Schedule.Storage.Appointments.GetAppointmentById(taskId)
        If Not m Is Nothing Then
            ' The removal happens inside the scope returned by MarkInDelete.
            Using MarkInDelete()
                Me.Schedule.Storage.Appointments.Remove(m)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Copies times and the reminder from the appointment back onto its task; a missing reminder
    ''' disables reminders on the task. Saves only when something changed.
    ''' </summary>
    Protected Overrides Sub UpdateDbFromAppointment(ByVal obj As Appointment)
        Dim a As Task = GetTask(obj)

        If Not a Is Nothing Then
            a.AllDayEvent = obj.AllDay
            a.StartDate = obj.Start
            a.EndDate = obj.End

            If CanShowReminder(a) Then
                Dim m As DevExpress.XtraScheduler.Reminder = obj.Reminder

                If m Is Nothing Then
                    a.RemEnabled = False
                Else
                    a.RemEnabled = True
                    a.RemInterval = m.TimeBeforeStart
                End If
            Else
                a.RemEnabled = False
            End If

            If a.IsDirty Then a.SaveObject()
        End If
    End Sub

    Protected Overrides Sub DeleteAppointmentInDb(ByVal obj As DevExpress.XtraScheduler.Appointment)
        Dim data As WellaBex.BusinessLayer.Task = GetTask(obj)

        If Not data Is Nothing Then
            data.DeleteObject()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no data source, and the CType throws if the data source is
    ''' another type.
    ''' </summary>
    Protected ReadOnly Property Meetings() As WellaBex.BusinessLayer.Meetings
        Get
            Return CType(DataSource, WellaBex.BusinessLayer.Meetings)
        End Get
    End Property

    Private Function GetTask(ByVal obj As DevExpress.XtraScheduler.Appointment) As Task
        ' Appointments whose id is not a Guid have no task.
        If Not obj Is Nothing AndAlso TypeOf obj.Id Is Guid Then
            Return GetTask(CType(obj.Id, Guid))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Can be Nothing even with a selection, because SelectedTasks yields Nothing for tasks GetTask
    ''' cannot find.
    ''' </summary>
    Protected ReadOnly Property CurrentTask() As Task
        Get
            Return SelectedTasks.FirstOrDefault
        End Get
    End Property

    Protected Overrides Sub Schedule_AllowAppointmentEdit(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentOperationEventArgs)
        Dim t As Task = GetTask(e.Appointment)
        ' Only vetoes an edit when the task is known and disallows editing; unknown tasks keep the
        ' control's default.
        If Not t Is Nothing AndAlso Not t.AllowEdit Then
            e.Allow = False
        End If
    End Sub

    Public Overrides ReadOnly Property CurrentItem() As Object
        Get
            Return CurrentTask
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedItems() As Object()
        Get
            Return SelectedTasks.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Success requires a current task, delete rights on the calendar module, and AllowEdit on the
    ''' task; any other case returns AccessDenied, whatever the mode.
    ''' </summary>
    Public Overrides Function CanDelete(ByVal mode As BusinessLayer.CheckObjectStateMode) As BusinessLayer.ManageDataFailureReason

        Dim record As Task = CurrentTask

        If Not IsNothing(record) AndAlso _
           WellaBexApp.HasAccessToModule(ObjectTypeID, BusinessLayer.AccessPermissionLevels.Delete) AndAlso _
           record.AllowEdit Then
            Return BusinessLayer.ManageDataFailureReason.Success
        Else
            Return BusinessLayer.ManageDataFailureReason.AccessDenied
        End If
    End Function

    ''' <summary>
    ''' Same rule as CanDelete, except that it checks modify rights.
    ''' </summary>
    Public Overrides Function CanEdit(ByVal mode As BusinessLayer.CheckObjectStateMode) As BusinessLayer.ManageDataFailureReason
        If Not IsNothing(CurrentTask) AndAlso _
            CurrentTask.AllowEdit AndAlso
            WellaBexApp.HasAccessToModule(ObjectTypeID, BusinessLayer.AccessPermissionLevels.Modify) Then
            Return BusinessLayer.ManageDataFailureReason.Success
        Else
            Return BusinessLayer.ManageDataFailureReason.AccessDenied
        End If
    End Function


    ''' <summary>
    ''' Yields lazily, one entry per Guid-keyed selected appointment, including Nothing entries for
    ''' tasks that cannot be found.
    ''' </summary>
    Private ReadOnly Iterator Property SelectedTasks() As IEnumerable(Of Task)
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            For Each app As Appointment In Schedule.SelectedAppointments
                If TypeOf app.Id Is Guid Then
                    Yield GetTask(CType(app.Id, Guid))
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' An empty id returns Nothing at once. The loaded Meetings are searched first, then the global
    ''' cache, and the id check discards a result for a different task.
    ''' </summary>
    Private Function GetTask(ByVal id As System.Guid) As Task
        If id <> Guid.Empty Then
            Dim t As Task = Me.Meetings?.Find(id)
            If t Is Nothing Then
                t = WellaBex.BusinessLayer.GlobalCache.Instance.FetchActiveTask(id, False)
            End If

            If Not t Is Nothing AndAlso t.ID = id Then
                Return t
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True even when no task matches, so the base does not open its own editor.
    ''' </summary>
    Protected Overrides Function UiEdit(ByVal app As Appointment, ByVal openReadOnly As Boolean) As Boolean

        ' the base editor is not used, so the appointment editor does not open twice

        Dim meetingTask As Task = GetTask(app)

        If Not meetingTask Is Nothing Then
            Me.Edit(meetingTask, app, True, DataFormMode.Edit)
        End If

        Return True


    End Function

    Protected Overrides Function CreateNewAppointment(ByVal start As Date, ByVal [end] As Date, ByVal appointment As DevExpress.XtraScheduler.Appointment, ByVal resourceID As Object) As Boolean
        ' Bridges the base signature to the context-free overload; True means the new task was
        ' saved.
        Return Not CreateNewAppointment(start, [end], appointment, resourceID, Nothing) Is Nothing
    End Function

End Class
